/*
 * Identifies a grid cell by room area code, row code and column position.
 */
namespace Torvovia.CoolstoreMap.Interfaces {
    using System;

    public interface IGridLocation : IEquatable<IGridLocation> {
        int RoomAreaCode { get; set; }
        string RowCode { get; set; }
        int ColumnPosition { get; set; }
    }
}
