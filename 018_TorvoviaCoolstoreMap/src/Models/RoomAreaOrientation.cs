namespace Torvovia.CoolstoreMap.Models {
    using System;
    /// <summary>
    /// Enum RoomAreaOrientation
    /// </summary>
    public enum RoomAreaOrientation {
        /// <summary>
        /// The horizontal
        /// </summary>
        Horizontal,
        /// <summary>
        /// The vertical
        /// </summary>
        Vertical
    }
}
