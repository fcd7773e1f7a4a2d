namespace Torvovia.CoolstoreMap.Models {
    using System;
    using Torvovia.CoolstoreMap.Interfaces;

    public class GridItem : IGridLocation {
        public int RoomAreaCode { get; set; }
        public string RowCode { get; set; }
        public int ColumnPosition { get; set; }
        public int PalletHeight { get; set; }
        public int BinHeight { get; set; }
        public PalletLocationType PalletLocationType { get; set; }
        public RoomAreaRowType RowType { get; set; }

        public bool Equals(IGridLocation other) {
            return (this.RoomAreaCode == other.RoomAreaCode
                && this.RowCode == other.RowCode
                && this.ColumnPosition == other.ColumnPosition);
        }
    }
}
