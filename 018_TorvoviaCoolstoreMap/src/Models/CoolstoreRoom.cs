namespace Torvovia.CoolstoreMap.Models {
    using System.Collections.Generic;

    public class CoolstoreRoom {
        /// <summary>
        /// Gets or sets the room code.
        /// </summary>
        /// <value>The room code.</value>
        public string RoomCode { get; set; }

        /// <summary>
        /// Gets or sets the room areas.
        /// </summary>
        /// <value>The room areas.</value>
        public List<RoomArea> RoomAreas { get; set; }
    }
}
