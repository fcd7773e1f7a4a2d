/*
 * Holds one pallet's identity and its place in a coolstore map, builds a multi-line label from its
 * codes, and compares locations by room area, row and column. Height and the pallet fields take no
 * part in equality or hashing, so pallets stacked in one cell count as equal.
 */
namespace Torvovia.CoolstoreMap.Models {
    using System;
    using Torvovia.CoolstoreMap.Interfaces;

    public class PalletLocation : IHeightLocation {
        public string PalletNumber { get; set; }
        public string RpinCode { get; set; }
        public string BlockCode { get; set; }
        public string PickCode { get; set; }

        public string RoomCode { get; set; }
        public int RoomAreaCode { get; set; }
        public string RowCode { get; set; }
        public int ColumnPosition { get; set; }
        public int HeightPosition { get; set; }
        public PalletLocationType PalletLocationType { get; set; }
        public RoomAreaRowType RowType { get; set; }

        public string GetLabelText() {
            // The label starts with PalletNumber, puts RpinCode and BlockCode together on the next
            // line, and puts PickCode on the line after that.
            string labelText = this != null ? this.PalletNumber : null;
            this.AddFieldToLabel(ref labelText, true, this != null ? this.RpinCode : null, this != null ? this.BlockCode : null);
            this.AddFieldToLabel(ref labelText, true, this != null ? this.PickCode : null);
            return labelText;
        }

        /// <summary>
        /// Appends the non-empty values in order, joined by " - ". A newline is written only once,
        /// before the first non-empty value, and nothing is added when every value is null or
        /// empty. Example: "R" and "B" add a new line reading "R - B".
        /// </summary>
        public void AddFieldToLabel(ref string labelText, bool insertNewLine, params string[] fieldValues) {
            var isFirstField = true;
            foreach (var fieldValue in fieldValues) {
                if (!string.IsNullOrEmpty(fieldValue)) {
                    if (insertNewLine) {
                        labelText += Environment.NewLine;
                    }
                    insertNewLine = false;

                    if (!isFirstField) {
                        labelText += " - ";
                    }
                    labelText += fieldValue;
                    isFirstField = false;
                }
            }
        }

        public bool Equals(IGridLocation other) {
            return (this.RoomAreaCode == other.RoomAreaCode
                && this.RowCode == other.RowCode
                && this.ColumnPosition == other.ColumnPosition);
        }

        /// <summary>
        /// Uses the same three fields as Equals, so equal locations give equal hashes.
        /// </summary>
        public override int GetHashCode() {
            return String.Format("{0}_{1}_{2}", this.RoomAreaCode, this.RowCode, this.ColumnPosition).GetHashCode();
        }
    }
}
