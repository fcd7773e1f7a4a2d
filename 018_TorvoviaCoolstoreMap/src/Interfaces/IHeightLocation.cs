/*
 * Extends a grid location with a height position within that cell.
 */
namespace Torvovia.CoolstoreMap.Interfaces {
    using System;

    public interface IHeightLocation : IGridLocation, IEquatable<IGridLocation> {
        int HeightPosition { get; set; }
    }
}
