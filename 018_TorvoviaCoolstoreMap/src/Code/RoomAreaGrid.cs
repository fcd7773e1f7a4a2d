/*
 * Lays out room areas on a cell grid. Each area sits in an integer slot (PositionX, PositionY) and
 * covers a rectangle whose size comes from its rows and its orientation. GetWidth and GetHeight
 * recursively add up those sizes to find an area's right and top edges, and every other method
 * builds on them. GetRows and GetCols size the whole grid, and CreateGridList maps each cell back
 * to an area, a row and a column. CreateGridRows and GetRoomAreaDoor turn area edges into row
 * rectangles and door placements. The list given to the constructor is the only shared state, and
 * the largest slot positions are computed once from it.
 */
namespace Torvovia.CoolstoreMap.Code {
    using System.Linq;
    using System.Collections.Generic;
    using Torvovia.CoolstoreMap.Models;

    /// <summary>
    /// Cell coordinates count x from the left and y from the bottom, both from zero. A horizontal
    /// area is as wide as its longest row and as tall as its row count, and a vertical area swaps
    /// the two.
    /// </summary>
    internal class RoomAreaGrid {
        /// <summary>
        /// Gets the room areas.
        /// </summary>
        /// <value>The room areas.</value>
        public List<RoomArea> RoomAreas { get; private set; }

        /// <summary>
        /// Gets or sets the maximum x position.
        /// </summary>
        /// <value>The maximum x position.</value>
        private int MaxXPosition { get; set; }

        /// <summary>
        /// Gets or sets the maximum y position.
        /// </summary>
        /// <value>The maximum y position.</value>
        private int MaxYPosition { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="RoomAreaGrid"/> class.
        /// </summary>
        /// <param name="roomAreas">The room areas.</param>
        public RoomAreaGrid(List<RoomArea> roomAreas) {
            this.RoomAreas = roomAreas;
            // Max throws on an empty list, so at least one room area is required.
            this.MaxXPosition = roomAreas.Select(i => i.PositionX).Max();
            this.MaxYPosition = roomAreas.Select(i => i.PositionY).Max();
        }

        /// <summary>
        /// Gets the width.
        /// </summary>
        /// <param name="xLoc">The x loc.</param>
        /// <param name="yLoc">The y loc.</param>
        /// <returns>System.Int32.</returns>
        public int GetWidth(int xLoc, int yLoc) {
            // Returns the right edge of slot (xLoc, yLoc), which is the summed widths of the areas
            // at x = 0..xLoc in row yLoc. SingleOrDefault throws if two areas share a slot.
            RoomArea roomArea = this.RoomAreas.SingleOrDefault(roomArea1 => roomArea1.PositionY == yLoc && roomArea1.PositionX == xLoc);
            if (roomArea == null) {
                // An empty slot takes its edge from the row below. At y = 0, and for xLoc = -1
                // after stepping down to y = 0, the edge is 0, which ends the recursion.
                return yLoc > 0 ? this.GetWidth(xLoc, yLoc - 1) : 0;
            }

            var width = 0;
            // Max throws if an area has no rows.
            switch (roomArea.Orientation) {
                case RoomAreaOrientation.Horizontal:
                    width = roomArea.Rows.Select(row => row.Columns).Max();
                    break;

                case RoomAreaOrientation.Vertical:
                    width = roomArea.Rows.Count;
                    break;
            }

            // Example: a horizontal area at (0,0) whose longest row has 5 columns, next to a
            // vertical area at (1,0) with 3 rows, gives GetWidth(1,0) = 3 + 5 + 0 = 8.
            return width + this.GetWidth(xLoc - 1, yLoc);
        }

        /// <summary>
        /// Gets the height.
        /// </summary>
        /// <param name="xLoc">The x loc.</param>
        /// <param name="yLoc">The y loc.</param>
        /// <returns>System.Int32.</returns>
        public int GetHeight(int xLoc, int yLoc) {
            // Returns the top edge of slot (xLoc, yLoc), which is the summed heights of the areas
            // at y = 0..yLoc in column xLoc.
            RoomArea roomArea = this.RoomAreas.SingleOrDefault(roomArea1 => roomArea1.PositionY == yLoc && roomArea1.PositionX == xLoc);
            if (roomArea == null) {
                // An empty slot takes its edge from the slot to its left, mirroring GetWidth.
                return xLoc > 0 ? this.GetHeight(xLoc - 1, yLoc) : 0;
            }

            var height = 0;
            switch (roomArea.Orientation) {
                case RoomAreaOrientation.Horizontal:
                    height = roomArea.Rows.Count;
                    break;

                case RoomAreaOrientation.Vertical:
                    height = roomArea.Rows.Select(row => row.Columns).Max();
                    break;
            }

            // At yLoc - 1 = -1 no area matches, so the call walks left to x = 0 and returns 0.
            return height + this.GetHeight(xLoc, yLoc - 1);
        }

        /// <summary>
        /// Gets the rows.
        /// </summary>
        /// <returns>System.Int32.</returns>
        public int GetRows() {
            // Gives the total grid height: for each distinct PositionX the heights of its areas
            // are summed, and the tallest column wins. GetCols does the same with widths for each
            // PositionY.
            var xPositions = this.RoomAreas.Select(roomArea => roomArea.PositionX).Distinct();
            var rows = xPositions.Select(
                xPosition => this.RoomAreas.Where(roomArea => roomArea.PositionX == xPosition)
                .Select(roomArea => roomArea.Orientation == RoomAreaOrientation.Horizontal
                   ? roomArea.Rows.Count : roomArea.Orientation == RoomAreaOrientation.Vertical
                   ? roomArea.Rows.Select(row => row.Columns).Max() : 0).Sum());
            return rows.Max();
        }

        /// <summary>
        /// Gets the columns.
        /// </summary>
        /// <returns>System.Int32.</returns>
        public int GetCols() {
            var yPositions = this.RoomAreas.Select(roomArea => roomArea.PositionY).Distinct();
            var cols = yPositions.Select(
                yPosition => this.RoomAreas.Where(roomArea => roomArea.PositionY == yPosition)
                .Select(roomArea => roomArea.Orientation == RoomAreaOrientation.Horizontal
                   ? roomArea.Rows.Select(row => row.Columns).Max() : roomArea.Orientation == RoomAreaOrientation.Vertical
                   ? roomArea.Rows.Count : 0).Sum());
            return cols.Max();
        }

        /// <summary>
        /// Gets the room from width and height.
        /// </summary>
        /// <param name="yPos">The y position.</param>
        /// <param name="xPos">The x position.</param>
        /// <param name="locY">The loc y.</param>
        /// <param name="locX">The loc x.</param>
        private void GetRoomFromWidthAndHeight(int yPos, int xPos, ref int locY, ref int locX) {
            // Scans slots from the bottom row up, left to right, and stops at the first area whose
            // rectangle holds cell (xPos, yPos). If no area holds it, locX and locY keep the
            // caller's values.
            for (int yLoc = 0; yLoc <= this.MaxYPosition; yLoc++) {
                for (int xLoc = 0; xLoc <= this.MaxXPosition; xLoc++) {
                    var width = this.GetWidth(xLoc, yLoc);
                    var height = this.GetHeight(xLoc, yLoc);
                    // The cell lies inside this slot's x range but above the area's top edge, so
                    // the rest of this slot row is skipped and the next row up is tried.
                    if (width > xPos && height <= yPos) {
                        break;
                    }
                    // A slot whose right edge is at or left of xPos falls through to the next
                    // xLoc.
                    if (width > xPos && height > yPos) {
                        locX = xLoc;
                        locY = yLoc;
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Creates the grid item for location.
        /// </summary>
        /// <param name="yPos">The y position.</param>
        /// <param name="xPos">The x position.</param>
        /// <returns>GridItem.</returns>
        public GridItem CreateGridItemForLocation(int yPos, int xPos) {
            // These stay at -1 when no area covers the cell, so the lookup below finds nothing and
            // the method returns null.
            var locX = -1;
            var locY = -1;

            this.GetRoomFromWidthAndHeight(yPos, xPos, ref locY, ref locX);

            var roomArea = this.RoomAreas.SingleOrDefault(roomArea1 => roomArea1.PositionY == locY && roomArea1.PositionX == locX);
            if (roomArea == null) {
                return null;
            }

            // These give the cell's offset down from the area's top edge (0 is the top line) and
            // its offset right from the area's left edge. For vertical areas the two swap, so the
            // row index grows to the right and column 0 is at the top.
            var maxHeight = (this.GetHeight(locX, locY) - yPos) - 1;
            var maxWidth = xPos - this.GetWidth(locX - 1, locY);
            var actHeight = 0;
            var actWidth = 0;

            switch (roomArea.Orientation) {
                case RoomAreaOrientation.Horizontal:
                    actHeight = maxHeight;
                    actWidth = maxWidth;
                    break;
                case RoomAreaOrientation.Vertical:
                    actHeight = maxWidth;
                    actWidth = maxHeight;
                    break;
            }

            // Rows shorter than the area's widest row leave empty cells. Example: a horizontal
            // area at (0,0) has rows of 4 and 3 columns. Cell (3,1) maps to row 0, column 3, which
            // gives ColumnPosition 4. Cell (3,0) maps to row 1, column 3, which is past that row's
            // 3 columns, so the result is null.
            if (roomArea.Rows[actHeight].Columns <= actWidth) {
                return null;
            }

            // ColumnPosition is 1-based, and every cell built here is typed as a bin.
            return new GridItem() {
                RoomAreaCode = roomArea.RoomAreaCode,
                RowCode = roomArea.Rows[actHeight].RowCode,
                PalletHeight = roomArea.Rows[actHeight].PalletHeight,
                BinHeight = roomArea.Rows[actHeight].BinHeight,
                ColumnPosition = actWidth + 1,
                PalletLocationType = PalletLocationType.Bin,
                RowType = roomArea.Rows[actHeight].RowType
            };
        }

        /// <summary>
        /// Creates the grid list.
        /// </summary>
        /// <param name="height">The height.</param>
        /// <param name="width">The width.</param>
        /// <returns>GridItem[].</returns>
        public GridItem[,] CreateGridList(int height, int width) {
            var gridRowCols = new GridItem[height, width];
            for (var yPos = 0; yPos < height; yPos++) {
                for (var xPos = 0; xPos < width; xPos++) {
                    // Array row 0 is the top of the map, because yPos counts from the bottom and
                    // is flipped when stored. Cells that no area covers stay null.
                    gridRowCols[height - yPos - 1, xPos] = this.CreateGridItemForLocation(yPos, xPos);
                }
            }
            return gridRowCols;
        }

        /// <summary>
        /// Gets the room area door.
        /// </summary>
        /// <param name="rows">The rows.</param>
        /// <param name="cols">The cols.</param>
        /// <returns>RoomAreaDoor.</returns>
        public List<RoomAreaDoor> GetRoomAreaDoor(int rows, int cols) {
            var roomAreas = this.RoomAreas.Where(roomArea => roomArea.DoorLocation != RoomAreaDoorLocation.None);
            // Returns null, not an empty list, when no area has a door.
            if (roomAreas.Count() == 0) {
                return null;
            }
            var roomAreaDoors = new List<RoomAreaDoor>();
            foreach (var roomArea in roomAreas) {
                // These are the bottom edge (heights of the areas below) and the left edge (widths
                // of the areas to the left) of the door's area. RoomAreaDoor uses them as its
                // offsets.
                var height = this.GetHeight(roomArea.PositionX, roomArea.PositionY - 1);
                var width = this.GetWidth(roomArea.PositionX - 1, roomArea.PositionY);
                roomAreaDoors.Add(new RoomAreaDoor(roomArea, rows, cols, width, height));
            }
            return roomAreaDoors;
        }

        /// <summary>
        /// Adds the rows to grid.
        /// </summary>
        /// <param name="currentRoomArea">The current room area.</param>
        /// <param name="row">The row.</param>
        /// <param name="count">The count.</param>
        /// <returns>RowPosition.</returns>
        private RowPosition AddRowsToGrid(RoomArea currentRoomArea, RoomAreaRow row, int count) {
            var width = 1;
            var height = 1;
            var xAdjust = 0;
            var yAdjust = 0;

            // Each row becomes a strip one cell thick, running along x for horizontal areas and
            // along y for vertical ones.
            switch (currentRoomArea.Orientation) {
                case RoomAreaOrientation.Horizontal:
                    width = row.Columns;
                    // Row 0 of a horizontal area is placed on its top line, matching the row
                    // lookup in CreateGridItemForLocation. For an area with 3 rows, count 0 gives
                    // yAdjust 2.
                    yAdjust = currentRoomArea.Rows.Count - count - 1;
                    break;

                case RoomAreaOrientation.Vertical:
                    height = row.Columns;
                    xAdjust = count;
                    // Vertical rows stand side by side from the left edge, and YLocation is the
                    // highest cell of the strip. Example: left edge 5, bottom edge 2, and row 1
                    // with 4 columns give X 6, Y 5, width 1 and height 4.
                    yAdjust = row.Columns - 1;
                    break;
            }

            // The area's left edge and bottom edge come from the slots to its left and below it.
            var xLocation = this.GetWidth(currentRoomArea.PositionX - 1, currentRoomArea.PositionY) + xAdjust;
            var yLocation = this.GetHeight(currentRoomArea.PositionX, currentRoomArea.PositionY - 1) + yAdjust;
            return new RowPosition() {
                XLocation = xLocation,
                YLocation = yLocation,
                Width = width,
                Height = height
            };
        }

        /// <summary>
        /// Creates the grid rows.
        /// </summary>
        /// <returns>List&lt;RowPosition&gt;.</returns>
        public List<RowPosition> CreateGridRows() {
            var rowPositions = new List<RowPosition>();
            foreach (var roomArea in this.RoomAreas) {
                var rowNumber = 0;
                foreach (var row in roomArea.Rows) {
                    // A row with neither pallet height nor bin height gets no rectangle, but
                    // rowNumber still advances so that later rows keep their index.
                    if (row.PalletHeight > 0 || row.BinHeight > 0) {
                        rowPositions.Add(this.AddRowsToGrid(roomArea, row, rowNumber));
                    }
                    rowNumber++;
                }
            }
            return rowPositions;
        }
    }
}
