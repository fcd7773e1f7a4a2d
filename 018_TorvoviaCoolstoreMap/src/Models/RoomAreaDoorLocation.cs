namespace Torvovia.CoolstoreMap.Models {
    using System;
    /// <summary>
    /// Enum RoomAreaDoorLocation
    /// </summary>
    public enum RoomAreaDoorLocation {
        /// <summary>
        /// The top
        /// </summary>
        Top,
        /// <summary>
        /// The bottom
        /// </summary>
        Bottom,
        /// <summary>
        /// The left
        /// </summary>
        Left,
        /// <summary>
        /// The right
        /// </summary>
        Right,
        /// <summary>
        /// The none
        /// </summary>
        None
    }
}
