namespace Torvovia.CoolstoreMap.Models {
    using System;
    /// <summary>
    /// Enum RowCodePosition
    /// </summary>
    public enum RowCodePosition {
        /// <summary>
        /// The not applicable
        /// </summary>
        NotApplicable,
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
        Right
    }
}
