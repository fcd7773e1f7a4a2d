namespace Torvovia.CoolstoreMap.Models {
    public class RoomAreaRow {
        /// <summary>
        /// Gets or sets the row code.
        /// </summary>
        /// <value>The row code.</value>
        public string RowCode { get; set; }

        /// <summary>
        /// Gets or sets the columns.
        /// </summary>
        /// <value>The columns.</value>
        public int Columns { get; set; }

        /// <summary>
        /// Gets or sets the height of the pallet.
        /// </summary>
        /// <value>The height of the pallet.</value>
        public int PalletHeight { get; set; }

        /// <summary>
        /// Gets or sets the height of the bin.
        /// </summary>
        /// <value>The height of the bin.</value>
        public int BinHeight { get; set; }

        /// <summary>
        /// Gets or sets the type of the row.
        /// </summary>
        /// <value>The type of the row.</value>
        public RoomAreaRowType RowType { get; set; }
    }
}
