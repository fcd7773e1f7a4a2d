namespace Torvovia.CoolstoreMap.Models {
    internal struct RowPosition {
        /// <summary>
        /// Gets or sets the x location.
        /// </summary>
        /// <value>The x location.</value>
        public int XLocation { get; set; }

        /// <summary>
        /// Gets or sets the y location.
        /// </summary>
        /// <value>The y location.</value>
        public int YLocation { get; set; }

        /// <summary>
        /// Gets or sets the width.
        /// </summary>
        /// <value>The width.</value>
        public int Width { get; set; }

        /// <summary>
        /// Gets or sets the height.
        /// </summary>
        /// <value>The height.</value>
        public int Height { get; set; }
    }
}
