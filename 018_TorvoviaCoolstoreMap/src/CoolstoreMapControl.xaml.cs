/*
 * Draws one coolstore room as a WPF grid of clickable cell rectangles, with a side panel that
 * shows the stacked heights of the hovered or focused cell. Init rebuilds everything from the
 * room's areas: grid definitions, door strips, row outlines, then one Border per GridItem, tagged
 * with that item. HighlightPalletStacks stores the occupied heights in PalletHeights, which the
 * validation, multi-height and event code later read. Clicks go through SelectRectangleAndHeight,
 * which tracks FocusedRectangle and FocusedHeight, redraws the heights panel and raises
 * LocationSelected. Init must run before any lookup, because every lookup searches the current
 * grid's children.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Torvovia.CoolstoreMap.Code;
using Torvovia.CoolstoreMap.Interfaces;
using Torvovia.CoolstoreMap.Models;

namespace Torvovia.CoolstoreMap
{
	/// <summary>
	/// Interaction logic for CoolstoreMapControl.xaml
	/// </summary>
	public partial class CoolstoreMapControl : UserControl
	{
		/// <summary>
		/// Height h sits in heights-panel row GridRowHeight - h, and Height_MouseDown inverts this.
		/// For example, height 3 goes in row 6, and a click on row 6 gives back height 3.
		/// </summary>
		private const int GridRowHeight = 9;

		/// <summary>
		/// In PopulateHeights a height in the first pallet group takes this colour before the
		/// second group's colour, and both override the full or part stack colours.
		/// </summary>
		private static readonly SolidColorBrush PalletGroupHighlight = Brushes.DarkBlue;
		private static readonly SolidColorBrush SecondPalletGroupHighlight = Brushes.Blue;
		private static readonly SolidColorBrush FullStackHighlight = Brushes.Green;
		private static readonly SolidColorBrush PartStackHighlight = Brushes.Goldenrod;
		/// <summary>
		/// Pack URI to the probe image resource compiled into this assembly. InsertProbe and
		/// InsertProbeAndLabel both load it.
		/// </summary>
		private const string ProbeIconUrl = "/Torvovia.CoolstoreMap;component/Assets/Probe.png";

		#region Constructors
		/// <summary>
		/// A null list becomes an empty one, so the null check in Init and InitRowCode only fails
		/// if the public setter later assigns null.
		/// </summary>
		public CoolstoreMapControl(List<CoolstoreRoom> coolstoreRooms = null)
		{
			InitializeComponent();

			CoolstoreRooms = coolstoreRooms ?? new List<CoolstoreRoom>();
		}
		#endregion

		#region Properties
		/// <summary>
		/// Indexed [row, col] in room coordinates, without door offsets. BuildRoomGroups subtracts
		/// the door offsets to read it.
		/// </summary>
		private GridItem[,] GridList { get; set; }
		/// <summary>
		/// The cell clicked into focus, with a Tomato border; null when no cell is focused. It is
		/// also the cell SelectMultipleHeights works on.
		/// </summary>
		private Border FocusedRectangle { get; set; }
		/// <summary>
		/// Last hovered or selected cell. Height clicks use it when nothing is focused.
		/// </summary>
		private Border HoveredRectangle { get; set; }
		/// <summary>
		/// The 1-based height marked in the focused cell, or null when only the cell is focused.
		/// </summary>
		private int? FocusedHeight { get; set; }
		/// <summary>
		/// Occupied heights from the last HighlightPalletStacks call. IsLocationValid throws while
		/// this is null.
		/// </summary>
		private List<PalletLocation> PalletHeights { get; set; }
		/// <summary>
		/// These two lists keep growing across HighlightPalletGroup and HighlightSecondPalletGroup
		/// calls until UnHighlightPalletGroups or ResetComponent sets them to null.
		/// </summary>
		private List<PalletLocation> PalletGroupHeights { get; set; }
		private List<PalletLocation> SecondPalletGroupHeights { get; set; }
		/// <summary>
		/// DrawHeights fills these three lists with the entries of the cell being drawn.
		/// PopulateHeights reads them.
		/// </summary>
		private List<PalletLocation> HeightsToHighlight { get; set; }
		private List<PalletLocation> PalletGroupHeightsToHighlight { get; set; }
		private List<PalletLocation> SecondPalletGroupHeightsToHighlight { get; set; }
		private int Rows { get; set; }
		private int Cols { get; set; }
		private string CurrentRoomCode { get; set; }
		/// <summary>
		/// True only inside the loop of SelectMultipleHeights. While it is set,
		/// ChangeHeightSelection keeps earlier height borders and raises no event.
		/// </summary>
		private bool MultiHeightSelect { get; set; }
		/// <summary>
		/// Set after a multi-height selection, so the next height change first redraws the panel to
		/// clear every marked height.
		/// </summary>
		private bool MultiHeightsFocused { get; set; }
		#endregion

		#region Public properties
		public List<CoolstoreRoom> CoolstoreRooms { get; set; }
		public List<IGridLocation> Probes { get; private set; }
		public List<IGridLocation> RowCodes { get; private set; }

		private bool heightsVisible = true;
		public bool HeightsVisible
		{
			get
			{
				return heightsVisible;
			}

			set
			{
				// The style swap hides the heights column, and DrawHeights and
				// ChangeHeightSelection return early while this is false.
				HeightsColDefinition.Style = Resources[value ? "HeightsColDefinition" : "HeightsHidden"] as Style;
				HeightOutline.Visibility = value
					? Visibility.Visible
					: Visibility.Collapsed;
				heightsVisible = value;
			}
		}

		private bool interactionEnabled = true;
		public bool InteractionEnabled
		{
			get
			{
				return interactionEnabled;
			}

			set
			{
				// Only Borders tagged with a GridItem count, so door strips and row outlines keep
				// their styles. Rectangles created later read the flag in CreateRectangle.
				var mainCoolstoreGridRectangles = RoomAreaGrid.Children.OfType<Border>()
					.Where(x => x.Tag is GridItem);
				var heightRectangles = HeightsList.Children.OfType<Border>();

				foreach (var coolstoreGridRectangle in mainCoolstoreGridRectangles)
					coolstoreGridRectangle.Style = Resources[value ? "GridItemInteractive" : "GridItemRectangle"] as Style;

				foreach (var heightRectangle in heightRectangles)
					heightRectangle.Style = Resources[value ? "HeightItemInteractive" : "HeightItem"] as Style;

				interactionEnabled = value;
			}
		}

		private bool enableBorder = true;
		public bool EnableBorder
		{
			get
			{
				return enableBorder;
			}

			set
			{
				// The main outline is 3 thick when enabled and 0 when disabled.
				MainOutline.BorderThickness = new Thickness(value ? 3 : 0);
				enableBorder = value;
			}
		}

		#endregion

		#region Public methods

		#region Init methods
		/// <summary>
		/// Clears the grid, the heights panel and all per-room lists, then puts back the header
		/// label at panel row 0. The max sizes go back to infinity so Component_SizeChanged can
		/// size the outline again for the new room.
		/// </summary>
		private void ResetComponent()
		{
			RoomAreaGrid.Children.Clear();
			RoomAreaGrid.ColumnDefinitions.Clear();
			RoomAreaGrid.RowDefinitions.Clear();

			HeightsList.Children.Clear();

			Probes = null;
			RowCodes = null;
			PalletHeights = null;
			PalletGroupHeights = null;
			SecondPalletGroupHeights = null;

			var heightLabel = new Label { Style = Resources["HeightsLabel"] as Style };
			Grid.SetRow(heightLabel, 0);
			HeightsList.Children.Add(heightLabel);

			FocusedRectangle = null;

			GridOutline.MaxWidth = double.PositiveInfinity;
			GridOutline.MaxHeight = double.PositiveInfinity;
		}

		/// <summary>
		/// Throws if CoolstoreRooms is null or the code matches no room. A null code leaves an
		/// empty grid with Rows and Cols set to 1.
		/// </summary>
		public void Init(string coolstoreRoomCode)
		{
			if (CoolstoreRooms == null)
				throw new ArgumentException("No coolstore rooms set up.");

			ResetComponent();

			if (coolstoreRoomCode == null)
			{
				Rows = 1;
				Cols = 1;
			}
			else
			{
				// SingleOrDefault also throws if two rooms share the code.
				var roomToDisplay = CoolstoreRooms.SingleOrDefault(room => room.RoomCode == coolstoreRoomCode);
				if (roomToDisplay == null)
					throw new ArgumentException("Could not find the coolstore room for the code: " + coolstoreRoomCode + ".");

				var roomAreaGrid = new RoomAreaGrid(roomToDisplay.RoomAreas);

				Rows = roomAreaGrid.GetRows();
				Cols = roomAreaGrid.GetCols();

				// The room's own definitions must exist before CreateDoorPositions inserts door
				// rows and columns at index 0 or appends them at the end.
				CreateRoomAreaGrid();
				GridList = roomAreaGrid.CreateGridList(Rows, Cols);

				var rowList = roomAreaGrid.CreateGridRows();

				CurrentRoomCode = roomToDisplay.RoomCode;

				var roomAreaDoors = roomAreaGrid.GetRoomAreaDoor(Rows, Cols);
				var doorHeight = 0;
				var doorWidth = 0;

				// The largest door StartHeight and StartWidth become the row and column offsets
				// for the row outlines and cells. With no doors both offsets stay 0.
				if (roomAreaDoors != null)
				{
					doorHeight = roomAreaDoors.Select(i => i.StartHeight).Max();
					doorWidth = roomAreaDoors.Select(i => i.StartWidth).Max();
					CreateDoorPositions(roomAreaDoors);
				}

				// ResetComponent has just set RowCodes to null, so this rebuilds the list for the
				// new room.
				InitRowCode(coolstoreRoomCode);

				// Row outlines are added before the cells, so each cell Border sits above its
				// outline in the same grid cell.
				BuildRows(rowList, doorHeight, doorWidth);

				BuildRoomGroups(doorHeight, doorWidth);
			}
		}

		/// <summary>
		/// Collects one row-code location per row of each area: column 1 when the row code position
		/// is Top or Left, and the row's last column (row.Columns) when it is Bottom or Right. Any
		/// other position adds nothing. A null code only sets Rows and Cols.
		/// </summary>
		public void InitRowCode(string coolstoreRoomCode)
		{
			if (CoolstoreRooms == null)
				throw new ArgumentException("No coolstore rooms set up.");

			if (coolstoreRoomCode == null)
			{
				Rows = 1;
				Cols = 1;
			}
			else
			{
				if (RowCodes == null)
					RowCodes = new List<IGridLocation>();
				
				var roomToDisplay = CoolstoreRooms.SingleOrDefault(room => room.RoomCode == coolstoreRoomCode);
				if (roomToDisplay == null)
					throw new ArgumentException("Could not find the coolstore room for the code: " + coolstoreRoomCode + ".");


				foreach(var roomArea in roomToDisplay.RoomAreas)
				{
					// This outer loop repeats the inner pass once per row of the area, so the same
					// locations are built many times. The Contains checks, which depend on
					// PalletLocation equality, keep only one of each.
					foreach (var rowOnArea in roomArea.Rows)
					{
						
						switch(roomArea.RowCodePosition)
						{
							case RowCodePosition.Top:
							case RowCodePosition.Left:
								foreach (var row in roomArea.Rows)
								{
									var palletLoc = new PalletLocation()
									{
										RoomAreaCode = roomArea.RoomAreaCode,
										RowCode = row.RowCode,
										ColumnPosition = 1
									};
									if (!RowCodes.Contains(palletLoc))
										RowCodes.Add(palletLoc);
								}
								break;
							
							case RowCodePosition.Bottom:
							case RowCodePosition.Right:
								foreach (var row in roomArea.Rows)
								{
									var palletLoc = new PalletLocation()
									{
										RoomAreaCode = roomArea.RoomAreaCode,
										RowCode = row.RowCode,
										ColumnPosition = row.Columns
									};
									if (!RowCodes.Contains(palletLoc))
										RowCodes.Add(palletLoc);
								}
								break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Matches on the tag's area, row code and column. Door and row-outline Borders have no
		/// IGridLocation tag and never match. Throws when no cell matches, and SingleOrDefault
		/// throws when more than one does. Every lookup method in this control passes these throws
		/// on.
		/// </summary>
		private Border FindSelectedRectangle(IGridLocation palletLocation)
		{
			var selectedRectangle = RoomAreaGrid.Children
				.Cast<Border>()
				.Where(rec => (rec.Tag as IGridLocation)?.RoomAreaCode == palletLocation.RoomAreaCode &&
							(rec.Tag as IGridLocation)?.RowCode == palletLocation.RowCode &&
							(rec.Tag as IGridLocation)?.ColumnPosition == palletLocation.ColumnPosition)
				.SingleOrDefault();

			if (selectedRectangle == null)
				throw new ArgumentException($"Could not find the pallet from the location specified.\n" +
											$"Room Area: {palletLocation.RoomAreaCode}, " +
											$"Row: {palletLocation.RowCode}, " +
											$"Column: {palletLocation.ColumnPosition}.");

			return selectedRectangle;
		}

		/// <summary>
		/// Show all row codes and probe positions on the grid.
		/// </summary>
		public void BuildRowCodeProbes()
		{
			// Row-code cells that also hold a probe get the image with the label. The others get
			// the label alone. A row code on a cell that CreateRectangle skipped makes
			// FindSelectedRectangle throw.
			if (RowCodes != null && RowCodes.Count > 0)
			{
				foreach (var palletLocation in RowCodes)
				{
					var palletRectangle = FindSelectedRectangle(palletLocation);
					if (Probes != null && Probes.Contains(palletLocation))
                    {
                        InsertProbeAndLabel(palletLocation, palletRectangle);
                    }
                    else
                    {
                        InsertRowCode(palletLocation, palletRectangle);
                    }
                }
			}
		}

		/// <summary>
		/// Show all row codes on the grid.
		/// </summary>
		public void BuildRowCode()
		{
			// Probes are not checked here, so any probe image on a row-code cell is replaced by
			// the plain label.
			if (RowCodes == null)
				RowCodes = new List<IGridLocation>();
			if (RowCodes.Count > 0)
			{
				foreach (var palletLocation in RowCodes)
				{
					var palletRectangle = FindSelectedRectangle(palletLocation);
					InsertRowCode(palletLocation, palletRectangle);
				}
			}
		}

		/// <summary>
		/// Replaces the cell's current child with a vertical stack of the probe image above the
		/// row-code text.
		/// </summary>
		private void InsertProbeAndLabel(IGridLocation palletLocation, Border palletRectangle)
		{
            var stackPan = new StackPanel
            {
                Name = "myPanel",
                Orientation = Orientation.Vertical,
                Style = Resources["StackPanelBorder"] as Style
            };
            palletRectangle.Child = stackPan;

            var probeImage = new Image
            {
                Source = new BitmapImage(new Uri(ProbeIconUrl, UriKind.RelativeOrAbsolute)),
                Style = Resources["LocationProbe"] as Style
            };

            var codeLabel = new TextBlock
            {
                Text = palletLocation.RowCode,
                TextWrapping = TextWrapping.Wrap,
                Height = palletRectangle.Height,
				TextTrimming = TextTrimming.None,

                Style = Resources["HeightsInnerNumber1"] as Style
			};

            stackPan.Children.Add(probeImage);
            stackPan.Children.Add(codeLabel);
        }

		/// <summary>
		/// Setting Child replaces any probe image or stack panel already in the cell.
		/// </summary>
		private void InsertRowCode(IGridLocation palletLocation, Border palletRectangle)
		{
			var rowCodeText = new TextBlock
			{
				Text = palletLocation.RowCode,
				TextWrapping = TextWrapping.Wrap,
				TextTrimming = TextTrimming.None,
                Style = Resources["HeightsInnerNumber1"] as Style
			};

			palletRectangle.Child = rowCodeText;
		}

        /// <summary>
        /// Replaces the cell's child, dropping any row-code label. That is why AddProbe checks
        /// RowCodes first.
        /// </summary>
        private void InsertProbe(Border palletRectangle)
        {
            var probeImg = new Image
            {
                Source = new BitmapImage(new Uri(ProbeIconUrl, UriKind.RelativeOrAbsolute)),
                Style = Resources["LocationProbe"] as Style
            };

            palletRectangle.Child = probeImg;
        }
        #endregion

        #region Select Pallet Heights methods
        /// <summary>
        /// Select a pallet location on the coolstore map.
        /// </summary>
        /// <param name="palletLocation">Location of pallet on grid</param>
        public void SelectPalletInGrid(IHeightLocation palletLocation)
		{
			// Through SelectRectangleAndHeight, a location whose cell is not focused gets focused
			// at the given height. A different height in the focused cell moves the height mark,
			// and the same height again clears the focus.
			var selectedRectangle = FindSelectedRectangle(palletLocation);
			SelectRectangleAndHeight(selectedRectangle, palletLocation.HeightPosition);
		}

		/// <summary>
		/// Highlight the eligibility of the pallets on the coolstore map.
		/// </summary>
		/// <param name="palletLocations">Location of pallets on grid</param>
		public void HighlightPalletStacks(List<PalletLocation> palletLocations)
		{
			// Groups entries by cell, so the entry count in a group is the number of occupied
			// heights there.
			var groupedLocations = palletLocations.GroupBy(i => new { i.RoomAreaCode, i.RowCode, i.ColumnPosition });
			foreach (var groupedLocation in groupedLocations)
			{
				var selectedRectangle = FindSelectedRectangle(new PalletLocation
				{
					RoomAreaCode = groupedLocation.Key.RoomAreaCode,
					RowCode = groupedLocation.Key.RowCode,
					ColumnPosition = groupedLocation.Key.ColumnPosition
				});
				var gridItem = selectedRectangle.Tag as GridItem;
				var locationType = groupedLocation.First().PalletLocationType;

				// A cell must be all Pallet entries or all non-Pallet entries. A mix throws,
				// leaving the cells already coloured as they are and PalletHeights unchanged.
				if (locationType == PalletLocationType.Pallet)
				{
					if (groupedLocation.Any(i => i.PalletLocationType != PalletLocationType.Pallet))
						throw new ArgumentException("Found Bins and Pallets in the same location.");
				}
				else
				{
					if (groupedLocation.Any(i => i.PalletLocationType == PalletLocationType.Pallet))
						throw new ArgumentException("Found Bins and Pallets in the same location.");
				}
				gridItem.PalletLocationType = locationType;

				selectedRectangle.Tag = gridItem;

				var hasFull = false;

				// Full when the count reaches the level count for the type. For example,
				// PalletHeight 4 with 4 entries is green, and with 2 entries it is goldenrod. Any
				// other type leaves hasFull false.
				switch (locationType)
				{
					case PalletLocationType.Pallet: hasFull = groupedLocation.Count() >= gridItem.PalletHeight; break;
					case PalletLocationType.Bin:
					case PalletLocationType.Empty: hasFull = groupedLocation.Count() >= gridItem.BinHeight; break;
				}

				selectedRectangle.Background = hasFull ? FullStackHighlight : PartStackHighlight;
			}

			// Replaces any earlier list. Cells not in this call keep whatever background they had.
			PalletHeights = palletLocations;
		}

		/// <summary>
		/// Only recolours the cells. Stored lists and the heights panel are left alone.
		/// </summary>
		private void HighlightPallets(IEnumerable<IGridLocation> palletLocations, SolidColorBrush colour)
		{
			var groupedLocations = palletLocations.GroupBy(i => new { i.RoomAreaCode, i.RowCode, i.ColumnPosition });
			foreach (var groupedLocation in groupedLocations)
			{
				var selectedRectangle = FindSelectedRectangle(new PalletLocation
				{
					RoomAreaCode = groupedLocation.Key.RoomAreaCode,
					RowCode = groupedLocation.Key.RowCode,
					ColumnPosition = groupedLocation.Key.ColumnPosition
				});

				selectedRectangle.Background = colour;
			}
		}

		/// <summary>
		/// Clears the focus in both branches. With a focused height, SelectRectangleAndHeight sees
		/// the same cell and height again, so it toggles the focus off, raises LocationSelected
		/// with null and redraws the panel with the current group lists. Without a height, it
		/// removes the border and empties the panel, including the header label.
		/// </summary>
		private void DeselectFocussedHeights()
		{
			if (FocusedRectangle != null && FocusedHeight.HasValue)
			{
				SelectRectangleAndHeight(FocusedRectangle, FocusedHeight.Value);
			}
			else
			{
				if (FocusedRectangle != null)
				{
					FocusedRectangle.BorderBrush = Brushes.Transparent;
					FocusedRectangle.BorderThickness = new Thickness(0);

					FocusedRectangle = null;
				}

				HeightsList.Children.Clear();
			}
		}

		/// <summary>
		/// Highlight a group of pallets with a specific colour.
		/// </summary>
		/// <param name="palletLocations">Location of pallets</param>
		public void HighlightPalletGroup(List<PalletLocation> palletLocations)
		{
			HighlightPallets(palletLocations, PalletGroupHighlight);

			if (PalletGroupHeights == null)
				PalletGroupHeights = new List<PalletLocation>();
			// Adds to earlier groups instead of replacing them, and the panel refresh that follows
			// picks up the new heights.
			PalletGroupHeights.AddRange(palletLocations);
			DeselectFocussedHeights();
		}

		/// <summary>
		/// Highlight a group of pallets with a specific colour.
		/// </summary>
		/// <param name="palletLocations">Location of pallets</param>
		public void HighlightSecondPalletGroup(List<PalletLocation> palletLocations)
		{
			HighlightPallets(palletLocations, SecondPalletGroupHighlight);

			if (SecondPalletGroupHeights == null)
				SecondPalletGroupHeights = new List<PalletLocation>();
			SecondPalletGroupHeights.AddRange(palletLocations);
			DeselectFocussedHeights();
		}

		/// <summary>
		/// Remove the highlighting from the pallet group.
		/// </summary>
		public void UnHighlightPalletGroups()
		{
			// Setting the group lists to null removes their colours only when stacks were
			// highlighted before, because re-running HighlightPalletStacks paints every stored
			// cell again. Otherwise the rectangles stay blue.
			PalletGroupHeights = null;
			SecondPalletGroupHeights = null;

			if (PalletHeights != null)
			{
				HighlightPalletStacks(PalletHeights);
				DeselectFocussedHeights();
			}
		}

		/// <summary>
		/// Marks numberOfHeights heights in the focused cell and returns their pallets. Without
		/// startingHeight it takes the occupied heights from the top down. With one, it counts
		/// upward from startingHeight. Heights with no pallet get a placeholder numbered "Empty".
		/// For example, with heights {1,2,4} occupied and 2 requested, it returns heights 4 then 2.
		/// With startingHeight 1 and 3 requested, it returns 1, 2 and an "Empty" placeholder for 3.
		/// </summary>
		public List<PalletLocation> SelectMultipleHeights(int numberOfHeights, int? startingHeight = null)
		{
			if (FocusedRectangle == null)
				throw new ArgumentException("No location selected");

			var gridItem = FocusedRectangle.Tag as GridItem;

			// The stack limit follows the type stored on the cell, which HighlightPalletStacks
			// wrote there.
			var locationMaxHeight = 0;
			switch (gridItem.PalletLocationType)
			{
				case PalletLocationType.Pallet:
					locationMaxHeight = gridItem.PalletHeight;
					break;
				case PalletLocationType.Bin:
				case PalletLocationType.Empty:
					locationMaxHeight = gridItem.BinHeight;
					break;
				default:
					break;
			}

			if (locationMaxHeight < numberOfHeights)
				throw new ArgumentException($"Not enough to lift. " +
											$"Only {locationMaxHeight} high, " +
											$"{numberOfHeights} selected.");

			var currentHeights = PalletHeights
				.Where(height => height.RoomAreaCode == gridItem.RoomAreaCode &&
									height.RowCode == gridItem.RowCode &&
									height.ColumnPosition == gridItem.ColumnPosition)
				.OrderByDescending(height => height.HeightPosition)
				.Select(height => height.HeightPosition);

			if (currentHeights.Count() < numberOfHeights)
				throw new ArgumentException($"Not enough to lift. " +
											$"Only {currentHeights.Count()} available, " +
											$"{numberOfHeights} selected.");

			// Redrawing clears earlier height borders, and setting FocusedHeight to null makes the
			// first SelectRectangleAndHeight call below reach ChangeHeightSelection.
			DrawHeights(FocusedRectangle);
			FocusedHeight = null;

			var palletsToLift = new List<PalletLocation>();

			gridItem = FocusedRectangle.Tag as GridItem;
			var pallets = PalletHeights.Where(pallet => pallet.RoomAreaCode == gridItem.RoomAreaCode &&
														pallet.RowCode == gridItem.RowCode &&
														pallet.ColumnPosition == gridItem.ColumnPosition);
			var heightItems = HeightsList.Children.OfType<Border>();

			// Panel child h-1 sits in row GridRowHeight - h, so this works out to the highest
			// occupied height. For example, top height 4 gives element 3 in row 5, and 9 - 5 = 4.
			// Only this first pick raises LocationSelected.
			var selectedHeight = startingHeight ?? GridRowHeight - Grid.GetRow(heightItems.ElementAt(currentHeights.ElementAt(0) - 1));
			SelectRectangleAndHeight(FocusedRectangle, selectedHeight);

			
			var pallet = pallets.SingleOrDefault(x => x.HeightPosition == selectedHeight);
			if (pallet == null)
				pallet = new PalletLocation { PalletNumber = "Empty" };
			palletsToLift.Add(pallet);

			// While MultiHeightSelect is set, each later pick adds a border without clearing the
			// last one and raises no event.
			MultiHeightSelect = true;
			for (var height = 1; height < numberOfHeights; height++)
			{
				selectedHeight = startingHeight.HasValue
					? selectedHeight + 1
					: GridRowHeight - Grid.GetRow(heightItems.ElementAt(currentHeights.ElementAt(height) - 1));
				SelectRectangleAndHeight(FocusedRectangle, selectedHeight);
				pallet = pallets.SingleOrDefault(x => x.HeightPosition == selectedHeight);
				if (pallet == null)
					pallet = new PalletLocation { PalletNumber = "Empty" };
				palletsToLift.Add(pallet);
			}
			MultiHeightSelect = false;
			FocusedHeight = null;
			MultiHeightsFocused = true;

			// The non-placeholder entries come straight from PalletHeights, so this also sets
			// RowType on those stored entries.
			palletsToLift.ForEach(i => i.RowType = gridItem.RowType);

			return palletsToLift;
		}

		/// <summary>
		/// Requires IsLocationValid with one more item to pass first, so a full stack gives false.
		/// After that, the height must be within the limit for the required type and already
		/// occupied.
		/// </summary>
		public bool IsSelectedHeightValid(IHeightLocation palletLocation, PalletLocationType requiredPalletType)
		{
			if (!IsLocationValid(palletLocation, requiredPalletType))
				return false;

			var selectedRectangle = FindSelectedRectangle(palletLocation);
			var gridItem = selectedRectangle.Tag as GridItem;
			var locationMaxHeight = 0;
			switch (requiredPalletType)
			{
				case PalletLocationType.Pallet:
					locationMaxHeight = gridItem.PalletHeight;
					break;
				case PalletLocationType.Bin:
				case PalletLocationType.Empty:
					locationMaxHeight = gridItem.BinHeight;
					break;
				default:
					break;
			}

			if (palletLocation.HeightPosition > locationMaxHeight)
				return false;

			return PalletHeights.Any(palletHeight =>
				palletHeight.RoomAreaCode == palletLocation.RoomAreaCode &&
				palletHeight.RowCode == palletLocation.RowCode &&
				palletHeight.ColumnPosition == palletLocation.ColumnPosition &&
				palletHeight.HeightPosition == palletLocation.HeightPosition);
		}

		/// <summary>
		/// Checks whether amountToMove more items of the required type fit in the cell. An empty
		/// cell only needs amountToMove within the limit. A non-Pallet stack rejects Pallet, and a
		/// Pallet stack accepts only Pallet. For example, a pallet limit of 4 with 3 pallets
		/// present accepts 1 more and rejects 2.
		/// </summary>
		public bool IsLocationValid(IHeightLocation palletLocation, PalletLocationType requiredPalletType, int amountToMove = 1)
		{
			if (PalletHeights == null)
				throw new ArgumentException("No pallet heights set up to validate against");

			var currentHeights = PalletHeights.Where(palletHeight =>
				palletHeight.RoomAreaCode == palletLocation.RoomAreaCode &&
				palletHeight.RowCode == palletLocation.RowCode &&
				palletHeight.ColumnPosition == palletLocation.ColumnPosition);

			var selectedRectangle = FindSelectedRectangle(palletLocation);
			var gridItem = selectedRectangle.Tag as GridItem;
			var locationMaxHeight = 0;
			// The limit comes from the required type, not from the type already stored on the
			// cell.
			switch (requiredPalletType)
			{
				case PalletLocationType.Pallet:
					locationMaxHeight = gridItem.PalletHeight;
					break;
				case PalletLocationType.Bin:
				case PalletLocationType.Empty:
					locationMaxHeight = gridItem.BinHeight;
					break;
				default:
					break;
			}

			if (currentHeights.Count() == 0)
				return amountToMove <= locationMaxHeight;

			if (currentHeights.First().PalletLocationType != PalletLocationType.Pallet)
			{
				if (requiredPalletType == PalletLocationType.Pallet)
					return false;
			}
			else if (currentHeights.First().PalletLocationType != requiredPalletType)
			{
				return false;
			}

			return currentHeights.Count() + amountToMove <= locationMaxHeight;
		}
		#endregion

		#region Probes methods
		/// <summary>
		/// Returns false for a probe already listed. A probe on a row-code cell gets the combined
		/// image and label, so the label is kept.
		/// </summary>
		public bool AddProbe(IGridLocation probeLocation)
		{
			if (Probes == null)
				Probes = new List<IGridLocation>();

			if (Probes.Contains(probeLocation))
				return false;

			Probes.Add(probeLocation);
			var palletRectangle = FindSelectedRectangle(probeLocation);

			if (RowCodes.Contains(probeLocation))
            {
                InsertProbeAndLabel(probeLocation, palletRectangle);
            }
            else
            {
                InsertProbe(palletRectangle);
            }
                    

			return true;
		}

		/// <summary>
		/// Restores the row-code label when the cell has one. Otherwise the cell is left with no
		/// child.
		/// </summary>
		public bool RemoveProbe(IGridLocation probeLocation)
		{
			if (Probes == null)
				Probes = new List<IGridLocation>();

			if (!Probes.Contains(probeLocation))
				return false;

			Probes.Remove(probeLocation);
			var palletRectangle = FindSelectedRectangle(probeLocation);

			if (RowCodes.Contains(probeLocation))
            {
				InsertRowCode(probeLocation, palletRectangle);
            }
            else
            {
				palletRectangle.Child = null;
			}

			return true;
		}

		public bool LoadAllProbes(IEnumerable<IGridLocation> probeLocations)
		{
			// ToList makes every AddProbe call run before All is checked, so one duplicate does
			// not stop the rest from loading. The result is true only if all were new.
			return probeLocations.Select(probeLocation => AddProbe(probeLocation)).ToList().All(added => added);
		}
		
		public void RemoveAllProbes()
		{
			// Iterates over a copy, because RemoveProbe removes items from Probes during the loop.
			foreach (var probeLocation in Probes?.ToList() ?? new List<IGridLocation>())
				RemoveProbe(probeLocation);
		}
		#endregion

		#region Private methods

		/// <summary>
		/// One default (star-sized) definition per room row and column, so the cells share the
		/// space evenly.
		/// </summary>
		private void CreateRoomAreaGrid()
		{
			for (var row = 0; row < Rows; row++)
				RoomAreaGrid.RowDefinitions.Add(new RowDefinition());

			for (var col = 0; col < Cols; col++)
				RoomAreaGrid.ColumnDefinitions.Add(new ColumnDefinition());
		}

		/// <summary>
		/// Top and Left doors insert a definition at index 0, which moves every later row or
		/// column. The ref flags report that shift to the caller.
		/// </summary>
		private void CreateDoorGridDefinition(RoomAreaDoorLocation doorLocation, ref bool positionTop, ref bool positionLeft)
		{
			switch (doorLocation)
			{
				case RoomAreaDoorLocation.Top:
					RoomAreaGrid.RowDefinitions.Insert(0, new RowDefinition
						{Style = Resources["DoorRowDef"] as Style });
					positionTop = true;
					break;
				case RoomAreaDoorLocation.Bottom:
					RoomAreaGrid.RowDefinitions.Add(new RowDefinition
						{ Style = Resources["DoorRowDef"] as Style });
					break;
				case RoomAreaDoorLocation.Left:
					RoomAreaGrid.ColumnDefinitions.Insert(0, new ColumnDefinition
						{ Style = Resources["DoorColDef"] as Style });
					positionLeft = true;
					break;
				case RoomAreaDoorLocation.Right:
					RoomAreaGrid.ColumnDefinitions.Add(new ColumnDefinition
						{ Style = Resources["DoorColDef"] as Style });
					break;
			}
		}

		private void CreateDoorPositions(List<RoomAreaDoor> roomAreaDoors)
		{
			// Only the first door per side adds a definition, so several doors on one side share
			// one strip.
			var doors = roomAreaDoors.GroupBy(door => door.DoorLocation)
				.Select(doorLocation => doorLocation.First());

			var positionTop = false;
			var positionLeft = false;

			foreach (var door in doors)
				CreateDoorGridDefinition(door.DoorLocation, ref positionTop, ref positionLeft);

			foreach (var door in roomAreaDoors)
			{
				var rowOffset = 0;
				var colOffset = 0;
				// Doors not on the top side move down one row when a top strip was inserted. Top
				// doors keep their own row, which lies in that strip.
				if (positionTop && door.DoorLocation != RoomAreaDoorLocation.Top)
					rowOffset++;
				if (positionLeft && door.DoorLocation != RoomAreaDoorLocation.Left)
					colOffset++;

				var doorRectangle = new Border
				{
					Style = Resources["DoorRectangle"] as Style
				};

				Grid.SetRow(doorRectangle, door.DoorRow + rowOffset);
				Grid.SetColumn(doorRectangle, door.DoorColumn + colOffset);
				if (door.DoorRowSpan > 0)
					Grid.SetRowSpan(doorRectangle, door.DoorRowSpan);
				if (door.DoorColumnSpan > 0)
					Grid.SetColumnSpan(doorRectangle, door.DoorColumnSpan);

				RoomAreaGrid.Children.Add(doorRectangle);
			}
		}

		/// <summary>
		/// Cells that are null, of type Empty, or have zero levels get no Border.
		/// FindSelectedRectangle therefore throws for them.
		/// </summary>
		private void CreateRectangle(int row, int col, GridItem gridItem)
		{
			var amountOfLevels = 0;

			switch (gridItem?.PalletLocationType)
			{
				case PalletLocationType.Pallet: amountOfLevels = gridItem?.PalletHeight ?? 0; break;
				case PalletLocationType.Bin: amountOfLevels = gridItem?.BinHeight ?? 0; break;
			}

			if (gridItem == null || amountOfLevels == 0)
				return;

			var rec = new Border
			{
				Style = Resources[InteractionEnabled ? "GridItemInteractive" : "GridItemRectangle"] as Style,
				Tag = gridItem
			};

			rec.MouseDown += Rec_MouseDown;
			rec.MouseEnter += Rec_MouseEnter;
			Grid.SetRow(rec, row);
			Grid.SetColumn(rec, col);
			RoomAreaGrid.Children.Add(rec);
		}

		/// <summary>
		/// Grid positions are offset by the door size, and GridList is read without the offset. For
		/// example, with startHeight 1, grid row 1 shows GridList[0, …].
		/// </summary>
		private void BuildRoomGroups(int startHeight, int startWidth)
		{
			for (var rowIndex = startHeight; rowIndex < Rows + startHeight; rowIndex++)
			{
				for (var colIndex = startWidth; colIndex < Cols + startWidth; colIndex++)
				{
					CreateRectangle(rowIndex, colIndex, GridList[rowIndex - startHeight, colIndex - startWidth]);
				}
			}
		}

		private void BuildRows(List<RowPosition> rowList, int startHeight, int startWidth)
		{
			foreach (var roomRowDefinition in rowList)
			{
				var rowRectangle = new Border
				{
					Style = Resources["GridRowRectangle"] as Style
				};

				// YLocation counts from the bottom of the room. For example, with Rows 10,
				// YLocation 0 and startHeight 1, the outline starts at grid row 10 and its span
				// runs downward from there.
				Grid.SetRow(rowRectangle, Rows - roomRowDefinition.YLocation - 1 + startHeight);
				Grid.SetColumn(rowRectangle, roomRowDefinition.XLocation + startWidth);
				Grid.SetRowSpan(rowRectangle, roomRowDefinition.Height);
				Grid.SetColumnSpan(rowRectangle, roomRowDefinition.Width);

				RoomAreaGrid.Children.Add(rowRectangle);
			}
		}

		/// <summary>
		/// A slot is coloured only when its pallet has a number. Empty slots keep the style's look,
		/// and the label shows whatever text GetLabelText gives.
		/// </summary>
		private void AddHeightItem(int currentHeight, PalletLocation pallet, SolidColorBrush highlightColour)
		{
			var palletText = pallet?.GetLabelText();

			var heightRectangle = new Border
			{
				Style = Resources[InteractionEnabled? "HeightItemInteractive" : "HeightItem"] as Style,
				Child = new Label
				{
					Content = palletText,
					Style = Resources["HeightsInnerNumber"] as Style
				}
			};
			heightRectangle.MouseDown += Height_MouseDown;

			if (pallet?.PalletNumber != null)
			{
				heightRectangle.BorderBrush = highlightColour;
				heightRectangle.Background = highlightColour;
			}

			Grid.SetRow(heightRectangle, GridRowHeight - currentHeight);
			HeightsList.Children.Add(heightRectangle);
		}

		/// <summary>
		/// Clears the panel, including the header label, and adds slots from height 1 upward. Panel
		/// child i-1 is therefore height i, which ChangeHeightSelection relies on. The colour order
		/// is first group, then second group, then green when every level is occupied or goldenrod
		/// otherwise.
		/// </summary>
		private void PopulateHeights(int palletHeight)
		{
			HeightsList.Children.Clear();

			for (var i = 1; i <= palletHeight; i++)
			{
				var palletGroupPallet = PalletGroupHeightsToHighlight
					?.SingleOrDefault(j => j.HeightPosition == i);
				var secondPalletGroupPallet = SecondPalletGroupHeightsToHighlight
					?.SingleOrDefault(j => j.HeightPosition == i);

				PalletLocation palletToHighlight;
				SolidColorBrush highlightColour;

				if (palletGroupPallet != null)
				{
					palletToHighlight = palletGroupPallet;
					highlightColour = PalletGroupHighlight;
				}
				else if (secondPalletGroupPallet != null)
				{
					palletToHighlight = secondPalletGroupPallet;
					highlightColour = SecondPalletGroupHighlight;
				}
				else
				{
					palletToHighlight = HeightsToHighlight
						?.SingleOrDefault(j => j.HeightPosition == i);
					highlightColour = (HeightsToHighlight?.Count >= palletHeight)
						? FullStackHighlight
						: PartStackHighlight;
				}

				AddHeightItem(i, palletToHighlight, highlightColour);
			}
		}

		/// <summary>
		/// Narrows the stored lists to this cell, then draws as many slots as the cell's type
		/// allows. When a height is passed, it reselects it through the focused cell.
		/// </summary>
		private void DrawHeights(Border selectedRectangle, int? selectedHeight = null)
		{
			if (!HeightsVisible)
				return;

			var gridItem = selectedRectangle.Tag as GridItem;

			HeightsToHighlight = PalletHeights?.Where(height =>
				height.RoomAreaCode == gridItem.RoomAreaCode &&
				height.RowCode == gridItem.RowCode &&
				height.ColumnPosition == gridItem.ColumnPosition).ToList();

			PalletGroupHeightsToHighlight = PalletGroupHeights?.Where(height =>
				height.RoomAreaCode == gridItem.RoomAreaCode &&
				height.RowCode == gridItem.RowCode &&
				height.ColumnPosition == gridItem.ColumnPosition).ToList();

			SecondPalletGroupHeightsToHighlight = SecondPalletGroupHeights?.Where(height =>
				height.RoomAreaCode == gridItem.RoomAreaCode &&
				height.RowCode == gridItem.RowCode &&
				height.ColumnPosition == gridItem.ColumnPosition).ToList();

			var palletHeight = 0;
			switch (gridItem.PalletLocationType)
			{
				case PalletLocationType.Pallet:
					palletHeight = gridItem.PalletHeight;
					break;
				case PalletLocationType.Bin:
				case PalletLocationType.Empty:
					palletHeight = gridItem.BinHeight;
					break;
				default:
					break;
			}

			PopulateHeights(palletHeight);

			if (selectedHeight.HasValue)
				SelectRectangleAndHeight(FocusedRectangle, selectedHeight.Value);
		}

		private void ChangeHeightSelection(int selectedHeight)
		{
			if (!HeightsVisible)
				return;

			// With nothing focused, this goes through SelectRectangleAndHeight, which focuses the
			// hovered cell first.
			if (FocusedRectangle == null)
			{
				SelectRectangleAndHeight(HoveredRectangle, selectedHeight);
			}
			else
			{
				if (MultiHeightsFocused)
				{
					if (FocusedRectangle != null)
						DrawHeights(FocusedRectangle);
					MultiHeightsFocused = false;
				}

				var heightRecs = HeightsList.Children.OfType<Border>().ToArray();
				// Index selectedHeight - 1 works because PopulateHeights adds slots bottom-up. A
				// height above the drawn slot count is out of range here.
				var heightRec = heightRecs[selectedHeight - 1];

				if (FocusedHeight.HasValue && !MultiHeightSelect)
				{
					var focusedHeightRec = heightRecs[FocusedHeight.Value - 1];
					focusedHeightRec.BorderBrush = Brushes.Transparent;
					focusedHeightRec.BorderThickness = new Thickness(0);
				}

				FocusedHeight = selectedHeight;

				heightRec.BorderBrush = Brushes.Tomato;
				heightRec.BorderThickness = new Thickness(3);
				var gridItem = FocusedRectangle.Tag as GridItem;

				var palletLocation = PalletHeights?.SingleOrDefault(palletHeight =>
								palletHeight.RoomAreaCode == gridItem.RoomAreaCode &&
								palletHeight.RowCode == gridItem.RowCode &&
								palletHeight.ColumnPosition == gridItem.ColumnPosition &&
								palletHeight.HeightPosition == selectedHeight);

				var eventHeight = new PalletLocation
				{
					RoomCode = CurrentRoomCode,
					RoomAreaCode = gridItem.RoomAreaCode,
					RowCode = gridItem.RowCode,
					ColumnPosition = gridItem.ColumnPosition,
					HeightPosition = selectedHeight,
					PalletLocationType = gridItem.PalletLocationType,
					PalletNumber = palletLocation?.PalletNumber,
					RowType = gridItem.RowType,
				};
				// The event's sender is the PalletLocation built above, holding the pallet number
				// when that height is occupied.
				if (!MultiHeightSelect)
					LocationSelected?.Invoke(eventHeight, new EventArgs());
			}
		}

		/// <summary>
		/// A height of 0, as sent by a cell click, becomes height 1. A new height on the already
		/// focused cell only moves the height mark. The same cell again, or a click with 0, toggles
		/// the focus off and raises LocationSelected with a null sender. Any other cell becomes
		/// focused.
		/// </summary>
		private void SelectRectangleAndHeight(Border selectedRectangle, int selectedHeight)
		{
			if (selectedHeight != 0)
			{
				if (selectedRectangle == FocusedRectangle &&
					selectedHeight != FocusedHeight)
				{
					ChangeHeightSelection(selectedHeight);
					return;
				}
			}
			else
			{
				selectedHeight = 1;
			}

			HoveredRectangle = selectedRectangle;

			if (FocusedRectangle != null)
			{
				FocusedRectangle.BorderBrush = Brushes.Transparent;
				FocusedRectangle.BorderThickness = new Thickness(0);
			}

			if (FocusedRectangle == selectedRectangle)
			{
				FocusedRectangle = null;
				LocationSelected?.Invoke(null, new EventArgs());

				DrawHeights(selectedRectangle);
			}
			else
			{
				FocusedRectangle = selectedRectangle;
				FocusedHeight = null;

				FocusedRectangle.BorderBrush = Brushes.Tomato;
				FocusedRectangle.BorderThickness = new Thickness(3);

				// When heights are visible, this nested call marks the height and already raises
				// LocationSelected once through ChangeHeightSelection, before the raise at the end
				// of this branch.
				DrawHeights(selectedRectangle, selectedHeight);

				var gridItem = selectedRectangle.Tag as GridItem;
				var palletLocation = PalletHeights?.SingleOrDefault(palletHeight =>
								palletHeight.RoomAreaCode == gridItem.RoomAreaCode &&
								palletHeight.RowCode == gridItem.RowCode &&
								palletHeight.ColumnPosition == gridItem.ColumnPosition &&
								palletHeight.HeightPosition == selectedHeight);

				var eventHeight = new PalletLocation
				{
					RoomCode = CurrentRoomCode,
					RoomAreaCode = gridItem.RoomAreaCode,
					RowCode = gridItem.RowCode,
					ColumnPosition = gridItem.ColumnPosition,
					HeightPosition = selectedHeight,
					PalletLocationType = gridItem.PalletLocationType,
					PalletNumber = palletLocation?.PalletNumber,
					RowType = gridItem.RowType
				};
				LocationSelected?.Invoke(eventHeight, new EventArgs());
			}
		}
		#endregion

		#region Event handlers
		/// <summary>
		/// Hover only previews a cell's heights while nothing is focused, so a focused cell's panel
		/// is not replaced.
		/// </summary>
		private void Rec_MouseEnter(object sender, System.Windows.Input.MouseEventArgs e)
		{
			if (!InteractionEnabled)
				return;

			if (FocusedRectangle != null)
				return;

			var selectedRectangle = sender as Border;

			if (sender != null)
				HoveredRectangle = selectedRectangle;

			DrawHeights(selectedRectangle);
		}

		private void Rec_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
		{
			if (!InteractionEnabled)
				return;

			// Passing 0 makes SelectRectangleAndHeight treat the click as a whole-cell toggle,
			// defaulting to height 1.
			SelectRectangleAndHeight(sender as Border, 0);
		}

		private void Height_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
		{
			if (!InteractionEnabled)
				return;

			// Turns the slot's panel row back into a height. For example, row 6 gives height 3.
			var selectedHeight = GridRowHeight - Grid.GetRow(sender as Border);

			SelectRectangleAndHeight(FocusedRectangle ?? HoveredRectangle, selectedHeight);
		}

		private void Component_SizeChanged(object sender, SizeChangedEventArgs e)
		{
			try
			{
				// Keeps the cells square. For a tall room, height 400 with 10 rows gives cells of
				// 40, and 4 columns cap the width at (4 + 0.5) × 40 = 180. For a wide room, width
				// 600 with 12 columns gives 50, and 5 rows cap the height at 250.
				if (Rows > Cols)
				{
					var height = RoomAreaGrid.ActualHeight;
					var rectangleSize = height / Rows;

					GridOutline.MaxWidth = (Cols + 0.5) * rectangleSize;
				}
				else
				{
					var width = RoomAreaGrid.ActualWidth;
					var rectangleSize = width / Cols;

					GridOutline.MaxHeight = Rows * rectangleSize;
				}
			}
			catch { }
		}

		/// <summary>
		/// Runs the sizing again after every layout pass. The null event args are never read.
		/// </summary>
		private void Component_LayoutUpdated(object sender, System.EventArgs e)
		{
			Component_SizeChanged(sender, null);
		}
		#endregion

		#endregion

		#region Events
		/// <summary>
		/// The sender is a PalletLocation describing the selected cell and height, or null when the
		/// focus is cleared. The EventArgs carry nothing.
		/// </summary>
		public event EventHandler LocationSelected;
		#endregion
	}
}
