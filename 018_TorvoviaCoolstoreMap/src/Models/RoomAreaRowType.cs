namespace Torvovia.CoolstoreMap.Models {
    using System;
    /// <summary>
    /// Enum RoomAreaRowType
    /// </summary>
    public enum RoomAreaRowType {
        /// <summary>
        /// The standard
        /// </summary>
        Standard,
        /// <summary>
        /// The racking
        /// </summary>
        Racking
    }
}
