namespace Torvovia.CoolstoreMap.Code {
    using System;
    using System.Linq;
    using Torvovia.CoolstoreMap.Models;

    /// <summary>
    /// Class RoomAreaDoor.
    /// </summary>
    internal class RoomAreaDoor {
        /// <summary>
        /// Enum SpanType
        /// </summary>
        private enum SpanType {
            /// <summary>
            /// The row
            /// </summary>
            Row,
            /// <summary>
            /// The column
            /// </summary>
            Column
        }

        /// <summary>
        /// Gets the door location.
        /// </summary>
        /// <value>The door location.</value>
        public RoomAreaDoorLocation DoorLocation { get; }

        /// <summary>
        /// Gets the door column.
        /// </summary>
        /// <value>The door column.</value>
        public int DoorColumn { get; }

        /// <summary>
        /// Gets the door row.
        /// </summary>
        /// <value>The door row.</value>
        public int DoorRow { get; }

        /// <summary>
        /// Gets the door column span.
        /// </summary>
        /// <value>The door column span.</value>
        public int DoorColumnSpan { get; }

        /// <summary>
        /// Gets the door row span.
        /// </summary>
        /// <value>The door row span.</value>
        public int DoorRowSpan { get; }

        /// <summary>
        /// Gets the height of the start.
        /// </summary>
        /// <value>The height of the start.</value>
        public int StartHeight { get; }

        /// <summary>
        /// Gets the width of the start.
        /// </summary>
        /// <value>The width of the start.</value>
        public int StartWidth { get; }

        /// <summary>
        /// Initializes a new instance of the <see cref="RoomAreaDoor"/> class.
        /// </summary>
        /// <param name="roomArea">The room area.</param>
        /// <param name="rows">The rows.</param>
        /// <param name="cols">The cols.</param>
        /// <param name="previousWidth">Width of the previous.</param>
        /// <param name="previousHeight">Height of the previous.</param>
        public RoomAreaDoor(RoomArea roomArea, int rows, int cols, int previousWidth, int previousHeight) {
            this.DoorLocation = roomArea.DoorLocation;
            switch (this.DoorLocation) {
                case RoomAreaDoorLocation.Top:
                    this.DoorRow = 0;
                    this.DoorRowSpan = 0;
                    this.DoorColumn = previousWidth;
                    this.DoorColumnSpan = this.GetSpan(roomArea, SpanType.Column);
                    this.StartHeight = 1;
                    this.StartWidth = 0;
                    break;

                case RoomAreaDoorLocation.Bottom:
                    this.DoorRow = rows;
                    this.DoorRowSpan = 0;
                    this.DoorColumn = previousWidth;
                    this.DoorColumnSpan = this.GetSpan(roomArea, SpanType.Column);
                    this.StartHeight = 0;
                    this.StartWidth = 0;
                    break;

                case RoomAreaDoorLocation.Left:
                    this.DoorRowSpan = this.GetSpan(roomArea, SpanType.Row);
                    this.DoorRow = rows - previousHeight - this.DoorRowSpan;
                    this.DoorColumn = 0;
                    this.DoorColumnSpan = 0;
                    this.StartHeight = 0;
                    this.StartWidth = 1;
                    break;

                case RoomAreaDoorLocation.Right:
                    this.DoorRowSpan = this.GetSpan(roomArea, SpanType.Row);
                    this.DoorRow = rows - previousHeight - this.DoorRowSpan;
                    this.DoorColumn = cols;
                    this.DoorColumnSpan = 0;
                    this.StartHeight = 0;
                    this.StartWidth = 0;
                    break;
            }
        }

        /// <summary>
        /// Gets the span.
        /// </summary>
        /// <param name="roomArea">The room area.</param>
        /// <param name="spanType">Type of the span.</param>
        /// <returns>System.Int32.</returns>
        private int GetSpan(RoomArea roomArea, SpanType spanType) {
            switch (spanType) {
                case SpanType.Column:
                    if (roomArea.Orientation == RoomAreaOrientation.Horizontal) {
                        return roomArea.Rows.Select(row => row.Columns).Max();
                    } else if (roomArea.Orientation == RoomAreaOrientation.Vertical) {
                        return roomArea.Rows.Count;
                    }
                    break;

                case SpanType.Row:
                    if (roomArea.Orientation == RoomAreaOrientation.Horizontal) {
                        return roomArea.Rows.Count;
                    } else if (roomArea.Orientation == RoomAreaOrientation.Vertical) {
                        return roomArea.Rows.Select(row => row.Columns).Max();
                    }
                    break;
            }
            return 0;
        }
    }
}
