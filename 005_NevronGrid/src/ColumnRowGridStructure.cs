/*
 * A grid model that sizes its rows and columns, maps cell indices to drawing coordinates, and
 * renders cells through a stack of style layers. Values come from an INGridData source, and
 * per-row and per-column sizes live in two IndexedSizeTable instances. The Measure methods write
 * auto-sized extents into those tables, SetBounds turns the measured size into scale factors, and
 * Render and WriteToHtmlMap draw with those scales. The scale fields on the two tables act as
 * shared state: Measure sets them to 1, SetBounds sets them, and Render and WriteToHtmlMap change
 * them for a while and restore them. The last file part is a layer that paints the left edges of
 * styled ranges.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.Grid
{
    #region GridControl
    [ClassInterface (ClassInterfaceType.AutoDual)]
	[Serializable]
	[EditorBrowsable (EditorBrowsableState.Never)]
	public class GridControl : INReferenceHolder, ICloneable, INHtmlMapElement
    {
		#region Static Members
		/// <summary>
		/// These mutable defaults are read only by Reset, so changing them affects grids
		/// constructed or reset afterwards, not existing ones.
		/// </summary>
		public static int DefaultRowHeight = 20;
		public static int DefaultColWidth = 20;
		public static bool DefaultAutoSizeRows = false;
		public static bool DefaultAutoSizeColumns = false;
		#endregion

		#region Constructors
		/// <summary>
		/// Reset builds the size tables, merge collection and layers, so every instance is usable
		/// before Data is assigned.
		/// </summary>
		public GridControl ()
		{	
			Reset ();
		}
		#endregion

        #region Public Methods
		/// <summary>
		/// The setter copies the row and column counts once, so a later change in the source's size
		/// is not seen until Data is assigned again. Assigning null throws when Rows is read.
		/// </summary>
		public INGridData Data
		{
			get
			{
				return m_Data;
			}
			set
			{
                m_Data = value;
				m_nRows = m_Data.Rows;
				ColumnCount = m_Data.Cols;
			}
		}
		
		public BoundsMode BoundsMode
		{
			get
			{
				return CurrentBoundsMode;
			}
			set
			{
				CurrentBoundsMode = value;
			}
		}
		
		public NRectangleF Bounds
		{
			get
			{
				return renderBounds;
			}
		}
		
		public bool ScaleGridLines
		{
			get
			{
				return ScaleGridLinesEnabled;
			}
			set
			{
				ScaleGridLinesEnabled = value;
			}
		}
		
		public IndexedSizeTable Columns
		{
			get
			{
				return ColumnDimensions;
			}
		}
		
		public IndexedSizeTable Rows
		{
			get
			{
				return RowDimensions;
			}
		}

		/// <summary>
		/// Each attribute key in the style goes to every layer whose GridStyleAttribute equals it.
		/// A key that no layer handles is dropped, and a key that several layers share reaches each
		/// of them.
		/// </summary>
		public void SetRangeStyle (NRange range, NStyle style)
		{
            // For all styles of the containing grid object, set the range
            // style if it handles style for the given style type.
            foreach (GridStyleAttribute attribute in style.Keys)
            {
                for (int i = 0; i < rangeStyleCollections.Count; i++)
                {
                    GridLayer manager = (GridLayer)rangeStyleCollections[i];
                    if (manager.GridStyleAttribute == attribute)
                        manager.AddRangeStyle(range, style[attribute]);
                }
            }
		}
        
		public void ClearStyles ()
		{
			foreach(GridLayer layer in rangeStyleCollections) 
				layer.Clear();
		}
		
		/// <summary>
		/// Only records the range. Column and row sizes take merged cells into account the next
		/// time Measure runs.
		/// </summary>
		public void MergeCells (NRange range)
		{
			MergedCells.AddMergeCell(range);
		}
		
		public void ClearMergeCells ()
		{
			MergedCells.Clear();
		}
		
		public bool IsMasterCell (int row, int col)
		{
			return (CellType.Master == MergedCells.GetCellType(row, col));
		}
		#endregion

		#region Measurement
		public float MeasureColumnsCached (int startColumn, int endColumn)
		{
			float fWidth = 0;
			for (int x = startColumn; x < endColumn; x++)
				fWidth += ColumnDimensions.GetScaledValueAt(x);

			return fWidth;
		}
		
		public float MeasureRowsCached (int startRow, int endRow)
		{
			float fHeight = 0;
			for(int y = startRow; y < endRow; y++)
				fHeight += RowDimensions.GetScaledValueAt(y);

			return fHeight;
		}
		
		/// <summary>
		/// Gives each auto-size column the width of its widest measurable cell. Cells that are part
		/// of a merge, have no cell control or hold a null value are skipped, so an auto-size
		/// column with none of these gets width 0.
		/// </summary>
		public void MeasureColumns (GraphicsContext context, int startColumn,int endColumn)
		{
			int rows = m_nRows;
			// The rebuild covers every row of the requested columns, so the renderer can return a
			// cell control for any row checked below.
			NRectangle region = new NRectangle(startColumn, 0, endColumn-startColumn, rows);
			
			// Rebuild the internal structures
			cellStyleRenderer.Rebuild(ref region);
			cellStyleRenderer.FireBeforeMeasureGrid(context);

            // Do pass for col auto size
            float fColWidth;
			for (int col = startColumn; col < endColumn; col++)
			{
				if (ColumnDimensions.GetAutoSizeAt(col))
				{
					fColWidth = 0;

					for (int row = 0; row < rows; row++)
                    {
                        if (MergedCells.GetCellType(row, col) == CellType.Single)
                        {
                            INCellControl cell = (INCellControl)cellStyleRenderer.GetStyleRowCol(row, col);
                            if (cell != null)
                            {
                                object gridData = m_Data.GetValueAt(row, col);
                                if (gridData != null)
                                {
                                    NSizeF cellSize = cell.Measure(context, gridData);
                                    // Get max width
                                    if (fColWidth < cellSize.Width)
                                        fColWidth = cellSize.Width;
                                }
                            }
                        }
                    }
		            
		            // Rounds half up before storing, so 12.4 becomes 12 and 12.5 becomes 13.
		            ColumnDimensions.SetValueAt(col,(int)(fColWidth+.5f));
				}
			}
			cellStyleRenderer.FireAfterMeasureGrid(context);
		}
		
		/// <summary>
		/// Mirrors MeasureColumns for rows, taking the tallest measurable cell across all columns.
		/// Unlike MeasureColumns, it does not rebuild the renderer itself and depends on the
		/// caller's rebuild.
		/// </summary>
		public void MeasureRows (GraphicsContext context, int startRow,int endRow)
		{
			int columns = ColumnCount;
            
            // Do pass for row auto size
            float fRowHeight;
			for (int row = startRow; row < endRow; row++)
			{
				if (RowDimensions.GetAutoSizeAt(row))
				{
					fRowHeight = 0;

					for (int col = 0; col < columns; col++)
                    {
                        if (MergedCells.GetCellType(row, col) == CellType.Single)
                        {
                            INCellControl cell = (INCellControl)cellStyleRenderer.GetStyleRowCol(row, col);
                            if (cell != null)
                            {
                                object gridData = m_Data.GetValueAt(row, col);
                                if (gridData != null)
                                {
                                    NSizeF cellSize = cell.Measure(context, gridData);
                                    // Get max height
                                    if (fRowHeight < cellSize.Height)
                                        fRowHeight = cellSize.Height;
                                }
                            }
                        }
                    }
					
					RowDimensions.SetValueAt(row,(int)(fRowHeight+.5f));
				}
			}
			cellStyleRenderer.FireAfterMeasureGrid(context);
		}

		/// <summary>
		/// Grows each merged range until it fits its master cell's measured size. Any shortfall
		/// goes into the last column or row of the range, so the other columns and rows keep their
		/// widths and heights.
		/// </summary>
		public void MeasureMergeCells (GraphicsContext context, ArrayList arrMergeCellRanges)
		{
			LengthConverter converter = context.LengthConverter;
            NRange currRange;
			
			// Do pass for merge cells
			for (int i = 0; i < arrMergeCellRanges.Count; i++)
			{
				currRange = (NRange)arrMergeCellRanges[i];

				// Get the master cell attributes
				NPoint ptMasterCell = currRange.GetMasterCell();
				INCellControl masterCell = (INCellControl)cellStyleRenderer.GetStyleRowCol(ptMasterCell.Y, ptMasterCell.X);
				if (masterCell != null)
				{
					object gridData = m_Data.GetValueAt(ptMasterCell.Y, ptMasterCell.X);
					if (gridData != null)
					{
						NSizeF measuredSize = masterCell.Measure(context, gridData);

                        // Clipping keeps the range's extent within the grid's column and row
                        // counts before its drawn rectangle is computed.
                        NRectangle modRegion = GetClippedRegion(currRange.m_Rectangle);

                        NRectangleF origBounds = GetRectFromRegion(modRegion);

                        // Example: the range spans two columns of 20 each (40 in total) and the
                        // master measures 55 wide. The shortfall of 15 is added to the last
                        // column, which becomes 35.
                        if (measuredSize.Width > origBounds.Width)
                        {
                            float newWidth = measuredSize.Width - origBounds.Width;
                            newWidth += ColumnDimensions.GetScaledValueAt(modRegion.Right - 1);
                            ColumnDimensions.SetValueAt(modRegion.Right - 1, (int)(newWidth + .5f));
                        }
                        if (measuredSize.Height > origBounds.Height)
                        {
                            float newHeight = measuredSize.Height - origBounds.Height;
                            newHeight += RowDimensions.GetScaledValueAt(modRegion.Bottom - 1);
                            RowDimensions.SetValueAt(modRegion.Bottom - 1, (int)(newHeight + .5f));
                        }
					}
				}
			}
		}

		/// <summary>
		/// Runs the full sizing pass. It resets both scales to 1, rebuilds the renderer, measures
		/// rows and then columns, and finally enlarges merged ranges. The scales are left at 1
		/// afterwards, so SetBounds must run again before a scaled render.
		/// </summary>
		public NSizeF Measure (GraphicsContext context, NRectangle region)
		{
			// The region may be widened below to take in overlapping merged cells. The returned
			// size still covers only the caller's region.
			NRectangle origMeasurementRegion = region;
			ArrayList mergeCellRanges = new ArrayList();
			
			RowDimensions.m_fScale = 1;
			ColumnDimensions.m_fScale = 1;
			
			// Rebuild the internal structures
			cellStyleRenderer.Rebuild(ref region);
			cellStyleRenderer.FireBeforeMeasureGrid(context);
			
			// Ignore any measurement events
			cellStyleRenderer.m_bEnableRebuild = false;
			// Turning off rebuilds and controls stops events raised by the renderer during
			// measuring. They are turned back on before the after-measure event is raised.
			cellStyleRenderer.ControlsEnabled = false;
			
			// When merge auto-sizing is on, mergeCellRanges is filled with the merged ranges that
			// touch the region, and the region grows to their bounds.
			if (MergeCellsAutoSize.None != MergeCellsAutoSizeMode)
			{
                // Update the measure region, so that it contains all merged cells that overlap
                // with the original measurement region
                region = GetClippedRegion(MergedCells.GetMergedCellsBoundsInRegion(region, mergeCellRanges));
			}
			
			MeasureRows(context, region.Y, region.Bottom);
			MeasureColumns(context, region.X, region.Right);
			
			if(MergeCellsAutoSize.None != MergeCellsAutoSizeMode)
				MeasureMergeCells(context, mergeCellRanges);
			
			// Stop ignoring events
			cellStyleRenderer.ControlsEnabled = true;
			cellStyleRenderer.m_bEnableRebuild = true;
			
			cellStyleRenderer.FireAfterMeasureGrid(context);
			
			// The result is read from the tables just updated, at scale 1.
			return MeasureCached(origMeasurementRegion);
		}

		/// <summary>
		/// Sums the stored scaled sizes without measuring any cell. The locals are named the other
		/// way round, but the result's width is the column total and its height is the row total.
		/// </summary>
		public NSizeF MeasureCached(NRectangle region)
		{
			// Measure
			float fWidth = MeasureRowsCached(region.Y, region.Bottom);
			float fHeight = MeasureColumnsCached(region.X, region.Right);
			
			return new NSizeF(fHeight, fWidth);
		}

		/// <summary>
		/// Measures the whole grid, from cell (0,0) over every column and row.
		/// </summary>
		public NSizeF Measure (GraphicsContext context)
		{
			return Measure(context, new NRectangle(0, 0, ColumnCount, m_nRows));
        }
		#endregion

        #region Rows And Columns
		public void SetDefaultAutoSizeColumns(bool bValue)
		{
			ColumnDimensions.m_bDefaultAutoSize = bValue;
		}
		
		public void SetDefaultAutoSizeRows(bool bValue)
		{
			RowDimensions.m_bDefaultAutoSize = bValue;
		}
		
		/// <summary>
		/// Only the upper end is clamped. Passing ColumnCount gives the grid's right edge, which
		/// GetRectFromRegion relies on for a range's exclusive right index.
		/// </summary>
		public float GetXOriginForColumn (int nColNumber)
		{
			if (nColNumber > ColumnCount)
				nColNumber = ColumnCount;
			
			return renderBounds.X + ColumnDimensions.GetScaledOffsetFromIndex(nColNumber);
		}
		
		public float GetYOriginForRow (int nRowNumber)
		{
			if (nRowNumber > m_nRows)
				nRowNumber = m_nRows;
            
            return renderBounds.Y + RowDimensions.GetScaledOffsetFromIndex(nRowNumber);
        }
        #endregion

        #region Rectangle Calculation
		public NPointF GetOriginPointForCell (NPoint ptCell)
		{
			return new NPointF (
				GetXOriginForColumn (ptCell.X),
				GetYOriginForRow (ptCell.Y));
        }
        
		/// <summary>
		/// Uses the cell's own scaled width and height, so a merged cell gives only its single-cell
		/// rectangle.
		/// </summary>
		public NRectangleF GetRectForCell (NPoint ptCell)
		{
			float x = GetXOriginForColumn (ptCell.X);
			float x2 = x + ColumnDimensions.GetScaledValueAt (ptCell.X);
			
			float y = GetYOriginForRow (ptCell.Y);
			float y2 = y + RowDimensions.GetScaledValueAt (ptCell.Y);
			
			return new NRectangleF (x, y, x2-x, y2-y);
		}

		/// <summary>
		/// Right and Bottom are exclusive, so the width runs from the left column's origin to the
		/// origin just past the last column. A region wider than the grid is cut off by the
		/// clamping in the origin methods.
		/// </summary>
		public NRectangleF GetRectFromRegion (NRectangle region)
		{
			float x = GetXOriginForColumn (region.X);
			float x2 = GetXOriginForColumn (region.Right);
			
			float y = GetYOriginForRow (region.Y);
			float y2 = GetYOriginForRow (region.Bottom);
			
			return new NRectangleF (x, y, x2-x, y2-y);
		}

		public NRectangleF GetRectFromRegion (int left, int top, int width, int height)
		{
			float x = GetXOriginForColumn (left);
			float x2 = GetXOriginForColumn (left + width);
			float y = GetYOriginForRow (top);
			float y2 = GetYOriginForRow (top + height);
			
			return new NRectangleF (x, y, x2-x, y2-y);
		}
		
		/// <summary>
		/// Clamps only the width and height to the grid's column and row counts. The origin is kept
		/// as is, so X plus the width can still pass the last column.
		/// </summary>
		public NRectangle GetClippedRegion(NRectangle region)
		{
			int w = region.Width;
            int h = region.Height;
            
            if (w > ColumnCount)
				w = ColumnCount;
			
			if (h > m_nRows)
				h = m_nRows;
			
			return new NRectangle (region.X, region.Y, w, h);
		}
        #endregion

        #region Rendering
		/// <summary>
		/// Sets the bounds and the scales directly, for callers that have already worked out the
		/// scale factors.
		/// </summary>
		public void SetBounds (NRectangleF renderBounds, float fScaleX, float fScaleY)
		{
			this.renderBounds = renderBounds;
			
			cellStyleRenderer.FireScale(fScaleX, fScaleY);
			RowDimensions.m_fScale = fScaleY;
			ColumnDimensions.m_fScale = fScaleX;
		}
		
		/// <summary>
		/// Works out the render rectangle and the scales from the available bounds and
		/// CurrentBoundsMode. A zero width or height gives an empty rectangle, and Render and
		/// WriteToHtmlMap then draw nothing.
		/// </summary>
		public void SetBounds (NRectangleF renderBounds, bool scale)
		{
			if (renderBounds.Width == 0 || renderBounds.Height == 0)
			{
				this.renderBounds = new NRectangleF (0,0,0,0);
				return;
			}
			
			// Without scaling, the current table scales are kept as they are.
			if (!scale)
			{
				this.renderBounds = renderBounds;
				return;
			}
			
			float fScaleX = 1;
			float fScaleY = 1;
			
			// Keep the scale to 1
			RowDimensions.m_fScale = 1;
			// MeasureCached reads scaled sizes, so both scales must be 1 before measuring to get
			// the grid's natural size.
			ColumnDimensions.m_fScale = 1;
			
			switch (CurrentBoundsMode)
			{
				case BoundsMode.None:
				{
					fScaleY = 1;
					fScaleX = 1;
					this.renderBounds = renderBounds;
					break;
				}
				// Scales the grid evenly to fit within the bounds and centres it. Example: bounds
				// 200x100 and measured size 50x50 give aspects of 2 and 1, so the factor is 100/50
				// = 2. The result is 100x100, placed 50 units in from the left edge.
				case BoundsMode.KeepAspect:
				{
					//Measurement
					NSizeF sizeMeasured = MeasureCached(new NRectangle (0, 0, ColumnCount, m_nRows));
					
					if (sizeMeasured.Width == 0 || sizeMeasured.Height == 0)
					{
						this.renderBounds = new NRectangleF (0,0,0,0);
						return;
					}
					
					float fOriginalAspect = (float) renderBounds.Width / (float) renderBounds.Height;
					float fMeasuredAspect = (float) sizeMeasured.Width / (float) sizeMeasured.Height;

                    float fScaleFactor;
					// A wider target is limited by height, otherwise by width, so the scaled grid
					// never goes past either side.
					if (fOriginalAspect > fMeasuredAspect)
						fScaleFactor = (float) renderBounds.Height / (float) sizeMeasured.Height;
					else
						fScaleFactor = (float) renderBounds.Width / (float) sizeMeasured.Width;

					float fWidth = fScaleFactor * sizeMeasured.Width;
					float fHeight = fScaleFactor * sizeMeasured.Height;
                    
					fScaleY = fScaleX = fScaleFactor;
					this.renderBounds = new NRectangleF (renderBounds.X + .5f * (renderBounds.Width - fWidth),
						renderBounds.Y + .5f * (renderBounds.Height - fHeight),
						fWidth,
						fHeight);
					break;
				}
				// Stretches each axis on its own. Example: bounds 200x100 and a measured size of
				// 100x25 give scaleX 2 and scaleY 4.
				case BoundsMode.FitToBounds:
				{
                    NSizeF measuredSize = MeasureCached(new NRectangle (0, 0, ColumnCount, m_nRows));
					
					if (measuredSize.Width == 0 || measuredSize.Height == 0)
					{
						this.renderBounds = new NRectangleF (0,0,0,0);
						return;
					}
					
					fScaleX = renderBounds.Width / measuredSize.Width;
					fScaleY = renderBounds.Height / measuredSize.Height;
					this.renderBounds = renderBounds;
					break;
				}
			}
			// Layers get the final factors through FireScale, and the tables keep them for
			// coordinate lookups.
			cellStyleRenderer.FireScale(fScaleX, fScaleY);
			RowDimensions.m_fScale = fScaleY;
			ColumnDimensions.m_fScale = fScaleX;
		}

		/// <summary>
		/// Draws in three stages: style layers, an optional scale transform, then cell controls.
		/// Every change to the device transform and the table scales is undone before returning.
		/// </summary>
		public void Render (GraphicsContext context, NRectangle region)
		{
            // Validate the bounds
            if (renderBounds.Width == 0 || renderBounds.Height == 0)
                return;

            // Store the scale
            float fScaleY = RowDimensions.m_fScale;
			float fScaleX = ColumnDimensions.m_fScale;

            #region Stage 1
            // scaleState stays -1 while no device state has been saved, and the restore steps
            // check it to decide whether to undo.
            int scaleState = -1;
            System.Drawing.Drawing2D.Matrix transform = null;
            
            GraphicsDevice device = context.Device;

			// The two Should checks differ only in ScaleGridLinesEnabled, so at most one of them
			// is true. With grid-line scaling, layers and cells are both drawn through the device
			// transform while the tables are at scale 1. Otherwise layers use the scaled tables
			// and only cells are transformed.
			if (ShouldRenderScaledGridLines(fScaleX, fScaleY))
			{
                // Keep the current device scale
				RowDimensions.m_fScale = 1;
				ColumnDimensions.m_fScale = 1;

                // Apply new scale to the device
                transform = CreateScaleMatrix(fScaleX, fScaleY);
				scaleState = device.Save(DeviceSaveFlags.Transform);
				device.Transform = transform;
            }

            // Populate the lists
			DrawRangeStyles(context, ref region);
            #endregion

            #region Stage 2
			// Check scale 2
			if (ShouldRenderScaledCells(fScaleX, fScaleY))
			{
                // Pop the state
				if (scaleState != -1)
					device.Restore(scaleState);
				
				// The transform is reused if stage 1 already built one, otherwise it is built
				// here.
				if (transform == null)
					transform = CreateScaleMatrix(fScaleX, fScaleY);
				
                // Keep the current device scale
				RowDimensions.m_fScale = 1;
				ColumnDimensions.m_fScale = 1;
				
                // Apply new scale to the device
				scaleState = device.Save(DeviceSaveFlags.Transform);
				device.Transform = transform;
            }
            #endregion

            #region Stage 3
			// The cells are rebuilt only after the transform is set, so they are laid out with the
			// table scales this stage uses.
			cellStyleRenderer.Rebuild(ref region);
			cellStyleRenderer.Draw(context);
            #endregion

            // Clean-up
			if (scaleState != -1)
				device.Restore(scaleState);
			
			// Restores the scales set by SetBounds so that later coordinate lookups and hit tests
			// use them.
			RowDimensions.m_fScale = fScaleY;
			ColumnDimensions.m_fScale = fScaleX;
		}
        
		public void Render (GraphicsContext context)
		{
			Render(context, new NRectangle(0, 0, ColumnCount, m_nRows));
		}
		
		/// <summary>
		/// Returns false and leaves cell unchanged when the point lies outside the render bounds.
		/// Otherwise it converts the offsets from the bounds' top-left corner into column and row
		/// indices.
		/// </summary>
		public bool GetCellFromPoint (NPointF point, ref NPoint cell)
		{
			if (!renderBounds.Contains(point))
				return false;
			
			cell.X = ColumnDimensions.GetIndexFromOffset(point.X - renderBounds.X);
			cell.Y = RowDimensions.GetIndexFromOffset(point.Y - renderBounds.Y);
			return true;
		}
		#endregion

        #region Internal Methods
        /// <summary>
        /// Keeps the provider, then lets NReflector update the fields marked as reference fields,
        /// including the data source.
        /// </summary>
        [EditorBrowsable (EditorBrowsableState.Never)]
		public virtual void UpdateReferences (INReferenceProvider provider)
		{
			m_Provider = provider;
			
			NReflector.UpdateReferences(this, provider);
		}
		
		[EditorBrowsable (EditorBrowsableState.Never)]
		public virtual void CreateNonSerializedObjects ()
		{
			// The layers and the layer list are non-serialized, so they are rebuilt here before
			// the reflector handles the remaining non-serialized state.
			CreateRangeToStyleCollections ();
			
			NReflector.CreateNonSerializedObjects(this);
		}
		
		[EditorBrowsable (EditorBrowsableState.Never)]
		public virtual INReferenceProvider GetReferenceProvider ()
		{
			return m_Provider;
		}
		
		/// <summary>
		/// Does not change CurrentBoundsMode, so it keeps its current value or the enum's default
		/// on a new instance.
		/// </summary>
		public void Reset ()
		{
			MergeCellsAutoSizeMode = MergeCellsAutoSize.ExpandLastCellInRange;

			// Do the internal structures
			MergedCells = new MergeCellCollection ();
			// New tables take their defaults from the static fields, and any per-index sizes held
			// before are dropped.
			ColumnDimensions = new IndexedSizeTable(DefaultColWidth, DefaultAutoSizeColumns);
			RowDimensions = new IndexedSizeTable(DefaultRowHeight, DefaultAutoSizeRows);

            // Grid lines options
			ScaleGridLinesEnabled = false;
			
			CreateRangeToStyleCollections ();
        }
        
		public void ClearStoredRowColDimensions()
		{
			ColumnDimensions.Clear();
			RowDimensions.Clear();
		}

		/// <summary>
		/// The layer fields are non-serialized, and CreateNonSerializedObjects rebuilds them.
		/// </summary>
		public object Clone ()
		{
			return (GridControl)NReflector.DeepClone(this, CloneOptions.All, CloneOptions.Default);
		}
        #endregion

        #region INHtmlMapElement Members
		/// <summary>
		/// Writes the cell controls' map entries using the same scaling as Render stages 2 and 3.
		/// No style layers are written.
		/// </summary>
		public void WriteToHtmlMap (INHtmlMapWriter htmlMapWriter)
		{
			if(renderBounds.Width == 0 || renderBounds.Height == 0)
				return;
			
			NRectangle region = new NRectangle (0, 0, ColumnCount, m_nRows);
			float fScaleY = RowDimensions.m_fScale;
			float fScaleX = ColumnDimensions.m_fScale;

            bool bPushed = false;

            // A transform is pushed only when cells are scaled and grid-line scaling is off, and
            // bPushed records whether it must be popped.
            if(ShouldRenderScaledCells(fScaleX, fScaleY))
            {
                // Apply new scale to the device
                using (System.Drawing.Drawing2D.Matrix transform = CreateScaleMatrix(fScaleX, fScaleY))
                {
                    // Keep the current device scale
                    RowDimensions.m_fScale = 1;
                    ColumnDimensions.m_fScale = 1;
                    
                    ((INTransoformableDevice)htmlMapWriter).PushTransform();
                    ((INTransoformableDevice)htmlMapWriter).SetTransform(transform);

                    bPushed = true;
                }
			}
			
            // No drawable lists here!
            cellStyleRenderer.Rebuild(ref region);
			// The scales are restored after the pop so later coordinate lookups use the values set
			// by SetBounds.
			cellStyleRenderer.WriteToHtmlMap(htmlMapWriter);

			
			// No longer need the scale transform
			if (bPushed)
                ((INTransoformableDevice)htmlMapWriter).PopTransform();

			RowDimensions.m_fScale = fScaleY;
			ColumnDimensions.m_fScale = fScaleX;
		}
        #endregion
        
        #region Utilities
		/// <summary>
		/// The first merged range that contains the cell decides the result. rcMasterRegion is
		/// written only when the cell is that range's master, and both ref values stay untouched
		/// when false is returned.
		/// </summary>
		protected bool GetMergedCellInfo (int row, int col, ref bool bMaster, ref NRectangle rcMasterRegion)
		{
            NRange currRange;
			for (int i = 0; i < MergedCells.Count; i++)
			{
				currRange = (NRange)MergedCells[i];
				if (currRange.Contains(row, col))
				{
					// The master test is made within the range that was found.
					bMaster = currRange.IsMasterCell(row, col);
					if (bMaster)
						rcMasterRegion = currRange.m_Rectangle;

					return true;
				}
			}
			return false;
        }

		/// <summary>
		/// Existing layers are cleared and kept rather than replaced, so references held elsewhere
		/// stay valid. Missing ones, as after deserialization, are created with this grid as owner.
		/// </summary>
		protected void CreateRangeToStyleCollections ()
		{
			if (backgroundStyles == null)
				backgroundStyles = new BackgroundLayer (this);
			else
				backgroundStyles.Clear ();

			if (fontStyles == null)
				fontStyles = new HorizontalBorderPainter (this);
			else
				fontStyles.Clear ();
			
			if (alignmentStyles == null)
				alignmentStyles = new VerticalBorderLayer (this);
			else
				alignmentStyles.Clear ();

			if (paddingStyles == null)
				paddingStyles = new LeftBorderRangeStyle (this);
			else
				paddingStyles.Clear ();

			if (shadingStyles == null)
				shadingStyles = new OuterRightBorderPainter (this);
			else
				shadingStyles.Clear ();
			
			if (foregroundStyles == null)
				foregroundStyles = new BottomBorderLayer (this);
			else
				foregroundStyles.Clear ();
			
			if (borderStyles == null)
				borderStyles = new OuterTopBorderPainter (this);
			else
				borderStyles.Clear ();
			
			if (cellStyleRenderer == null)
				cellStyleRenderer = new ControlLayer (this);
			else
				cellStyleRenderer.Clear ();
			
			if (rangeStyleCollections == null)
				rangeStyleCollections = new ArrayList ();
			else
				rangeStyleCollections.Clear ();
			
			// This order sets the order in which SetRangeStyle and ClearStyles visit the layers.
			// The cell renderer is added last but is drawn by Render on its own, not by
			// DrawRangeStyles.
			rangeStyleCollections.Add (backgroundStyles);
			rangeStyleCollections.Add (fontStyles);
			rangeStyleCollections.Add (alignmentStyles);
			rangeStyleCollections.Add (paddingStyles);
			rangeStyleCollections.Add (shadingStyles);
			rangeStyleCollections.Add (foregroundStyles);
			rangeStyleCollections.Add (borderStyles);
			rangeStyleCollections.Add (cellStyleRenderer);
		}
        #endregion
        
        #region Local Methods
		/// <summary>
		/// True only when grid-line scaling is on and either axis is scaled, meaning layers are
		/// drawn through the device transform.
		/// </summary>
		internal bool ShouldRenderScaledGridLines (float fScaleX, float fScaleY)
		{
			return ScaleGridLinesEnabled && (fScaleX != 1 || fScaleY != 1);
        }
        
		/// <summary>
		/// True only when grid-line scaling is off and either axis is scaled, meaning only cells
		/// are drawn through the device transform.
		/// </summary>
		internal bool ShouldRenderScaledCells (float fScaleX, float fScaleY)
		{
			return !ScaleGridLinesEnabled && (fScaleX != 1 || fScaleY != 1);
		}
		
		/// <summary>
		/// Scales about the top-left corner of renderBounds. With the default prepend order, the
		/// last translation applies to points first. Example: origin (10,20) and factor 2 take
		/// (15,20) to (5,0), then (10,0), then (20,20).
		/// </summary>
		internal Matrix CreateScaleMatrix (float fScaleX, float fScaleY)
		{
			Matrix mat = new Matrix ();
			
			mat.Translate (renderBounds.X, renderBounds.Y);
			mat.Scale (fScaleX, fScaleY);
			mat.Translate (-renderBounds.X, -renderBounds.Y);

            return mat;
        }

        internal Matrix CreateNoTransform(float fScaleX, float fScaleY)
        {
            return null;
        }

        // Change here the painting order of drawable objects on the grid
        internal void DrawRangeStyles (GraphicsContext context, ref NRectangle region)
		{
			// Style Drawables
			backgroundStyles.Rebuild(ref region);
			// Each layer is rebuilt for the region and drawn before the next one, so later layers
			// paint over earlier ones.
			backgroundStyles.Draw(context);

			fontStyles.Rebuild(ref region);
			fontStyles.Draw(context);

			alignmentStyles.Rebuild(ref region);
			alignmentStyles.Draw(context);

			paddingStyles.Rebuild(ref region);
			paddingStyles.Draw(context);

			shadingStyles.Rebuild(ref region);
			shadingStyles.Draw(context);
			
			foregroundStyles.Rebuild(ref region);
			foregroundStyles.Draw(context);
			
			borderStyles.Rebuild(ref region);
			borderStyles.Draw(context);
        }
        #endregion

        #region Fields
		/// <summary>
		/// The row and column counts are copied from the data source when Data is set, and they
		/// bound every full-grid region and origin clamp.
		/// </summary>
		internal int m_nRows;
		internal int ColumnCount;
		
        // Bounds and layout options
		internal BoundsMode CurrentBoundsMode;
		/// <summary>
		/// Holds the merged ranges. Measurement, the master-cell check and GetMergedCellInfo all
		/// read from it.
		/// </summary>
		internal MergeCellCollection MergedCells;
		internal MergeCellsAutoSize MergeCellsAutoSizeMode;
		
        // Row and columns
		internal IndexedSizeTable ColumnDimensions;
		/// <summary>
		/// The scale on this table and the one above is shared state that the sizing, bounds and
		/// render methods change.
		/// </summary>
		internal IndexedSizeTable RowDimensions;

        // Grid lines options
		internal bool ScaleGridLinesEnabled;

		/// <summary>
		/// These layer fields are rebuilt by CreateRangeToStyleCollections instead of being
		/// serialized.
		/// </summary>
		[NonSerialized] internal BackgroundLayer backgroundStyles;
		[NonSerialized] internal HorizontalBorderPainter fontStyles;
		[NonSerialized] internal VerticalBorderLayer alignmentStyles;
		[NonSerialized] internal LeftBorderRangeStyle paddingStyles;
		
        [NonSerialized] internal OuterRightBorderPainter shadingStyles;
		[NonSerialized] internal BottomBorderLayer foregroundStyles;
		[NonSerialized] internal OuterTopBorderPainter borderStyles;
		[NonSerialized] internal ControlLayer cellStyleRenderer;
		
        /// <summary>
        /// Lists every layer, the cell renderer included, so SetRangeStyle and ClearStyles can
        /// reach them all.
        /// </summary>
        [NonSerialized] internal ArrayList rangeStyleCollections;
			
		/// <summary>
		/// Holds the area set by SetBounds. An empty rectangle means nothing is rendered or written
		/// to the map.
		/// </summary>
		[NonSerialized]
		[EditorBrowsable (EditorBrowsableState.Never)]
		protected NRectangleF renderBounds = new NRectangleF (0, 0, 0, 0);

		[NonSerialized] [NReferenceFieldAttribute]
		protected INReferenceProvider m_Provider = null;
		
		/// <summary>
		/// Filled by the Data setter or through UpdateReferences, and read cell by cell when
		/// measuring.
		/// </summary>
		[NonSerialized] [NReferenceFieldAttribute]
		internal INGridData m_Data = null;
		#endregion

    }
	#endregion
	
	#region LeftBorderRangeStyle
	/// <summary>
	/// Draws vertical lines along the left edge of styled ranges, using each range's stroke style.
	/// </summary>
	[EditorBrowsable (EditorBrowsableState.Never)]
	internal class LeftBorderRangeStyle : GridLayer
	{

        #region Constructors
		/// <summary>
		/// Starts with one styled range holding a black stroke of width 1, so the layer has
		/// something to draw before any style is set.
		/// </summary>
		public LeftBorderRangeStyle (GridControl grid) : base (grid)
		{
			this.m_GridStyleAttribute = GridStyleAttribute.OuterLeftBorderStyle;
			NRange range = new NRange (0,0,0,0,true,true);
			m_RangeToStyle.Add (new StyledRange (range, new NStrokeStyle (
				1,
				System.Drawing.Color.Black), false));
        }
        #endregion

        #region Methods
        /// <summary>
        /// Goes through the ranges processed by the last Rebuild and draws nothing when none exist.
        /// </summary>
        public override void Draw(GraphicsContext context)
        {
            StyledRange styledRange;
            ArrayList arrDerivedRectangles;
            NStrokeStyle strokeStyle;
            NRectangle currRectangle;
            
            float x;
            float y;
            float y2;
            
            float fStrokeWidth;
            
            LengthConverter converter = context.LengthConverter;
            GraphicsDevice device = context.Device;
            LinePainter painter;
            
            int cP = m_ProcessedRangeToStyle.Count;
            // Clears any stroke state left on the device before the first range's stroke is set.
            device.ClearStyles(StyleGroup.Stroke, false);
            for (int i = 0; i < cP; i++)
            {
                styledRange = (StyledRange)m_ProcessedRangeToStyle[i];
                strokeStyle = (NStrokeStyle)styledRange.Style;
                fStrokeWidth = converter.ConvertNLengthToLength(strokeStyle.Width);
                // A stroke that converts to zero width is skipped entirely, with no style set and
                // no lines drawn.
                if (fStrokeWidth != 0)
                {
                    arrDerivedRectangles = styledRange.m_DerivedRectangles;
                    float X = styledRange.m_OriginalRectangle.X;
                    
                    // Set stroke
                    device.StrokeStyle = strokeStyle;
                    painter = device.Painter;
                    
                    for (int j = 0; j < arrDerivedRectangles.Count; j++)
                    {
                        currRectangle = (NRectangle)arrDerivedRectangles[j];
                        // Only derived pieces that start in the range's first column get a line,
                        // so pieces further right (for example, split off around merged cells) add
                        // no line inside the range.
                        if (X == currRectangle.X)
                        {
                            x = m_Grid.GetXOriginForColumn(currRectangle.X);
                            
                            y = m_Grid.GetYOriginForRow(currRectangle.Y);
                            y2 = m_Grid.GetYOriginForRow(currRectangle.Bottom);
                            
                            painter.PaintLine(x, y, x, y2);
                        }
                    }
                }
            }
		}
		#endregion

		#region Overriden Methods
		/// <summary>
		/// Overrides the base layer's flag to true for this layer.
		/// </summary>
		protected override bool ContainedMergeCellsAffectRange()
		{
			return true;
		}

		/// <summary>
		/// Overrides the base layer's flag to false for this layer.
		/// </summary>
		protected override bool MasterCellIgnoresStyle()
		{
			return false;
		}
		#endregion
	}
	#endregion
}
