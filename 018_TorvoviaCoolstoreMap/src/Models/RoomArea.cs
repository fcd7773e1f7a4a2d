namespace Torvovia.CoolstoreMap.Models {
    using System.Collections.Generic;

    public class RoomArea {
        /// <summary>
        /// Gets or sets the room area code.
        /// </summary>
        /// <value>The room area code.</value>
        public int RoomAreaCode { get; set; }

        /// <summary>
        /// Gets or sets the orientation.
        /// </summary>
        /// <value>The orientation.</value>
        public RoomAreaOrientation Orientation { get; set; }

        /// <summary>
        /// Gets or sets the row code position.
        /// </summary>
        /// <value>The row code position.</value>
        public RowCodePosition RowCodePosition { get; set; }

        /// <summary>
        /// Gets or sets the door location.
        /// </summary>
        /// <value>The door location.</value>
        public RoomAreaDoorLocation DoorLocation { get; set; }

        /// <summary>
        /// Gets or sets the position x.
        /// </summary>
        /// <value>The position x.</value>
        public int PositionX { get; set; }

        /// <summary>
        /// Gets or sets the position y.
        /// </summary>
        /// <value>The position y.</value>
        public int PositionY { get; set; }

        /// <summary>
        /// Gets or sets the rows.
        /// </summary>
        /// <value>The rows.</value>
        public List<RoomAreaRow> Rows { get; set; }

        public RoomArea() {
        }
    }
}
