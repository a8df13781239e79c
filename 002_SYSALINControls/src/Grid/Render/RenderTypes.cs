/*
 * Rendering contracts for the tree list grid: a grid line choice, a render style holder, the full
 * renderer interface and the Metro colour schemes.
 */
using System.Collections.Generic;
using System.Drawing;
using SYSALIN.Controls.Common;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.ScrollBar;
using SYSALIN.Controls.Grid.Summary;

namespace SYSALIN.Controls.Grid.Render
{
	/// <summary>
	/// Both is 3, the numeric union of Horizontal (1) and Vertical (2).
	/// </summary>
	public enum GridLines
	{
		None = 0,
		Horizontal = 1,
		Vertical = 2,
		Both = 3,
	}

	/// <summary>
	/// Pairs an EnRenderType with a MetroScheme; the scheme picks the accent colours of the Metro
	/// style.
	/// </summary>
	public interface IRenderSupport
	{
		EnRenderType RenderType { get; set; }
		MetroScheme MetroColorScheme { get; set; }
	}

	/// <summary>
	/// Renderer contract: Initialize receives the TreeListView the renderer serves, and each Paint
	/// method draws one grid element into the given Graphics and bounds.
	/// </summary>
	public interface ITreeListRenderer
	{
		void Initialize(TreeListView treeListView);
		void PaintBorder(Graphics g, Rectangle bounds);
		void PaintColumnHeaderBackGround(Graphics g, Rectangle bounds);
		void PaintColumnHeader(Graphics g, TreeListColumn column, Rectangle columnBounds, bool isDragColumn);
		void PaintColumnResizeIndicator(Graphics g, int positionX, int positionTop, int positionBottom);
		void PaintColumnSortIndicator(Graphics g, TreeListColumn column, Rectangle bounds);
		void PaintColumnFilterIndicator(Graphics g, TreeListColumn column, Rectangle bounds);
		void PaintFocusRectangle(Graphics g, Rectangle bounds);
		void PaintRowColumnHeaderBackGround(Graphics g, Rectangle rectangle);
		void PaintRowColumnHeader(Graphics g, Rectangle rectangle);
		void PaintRowHeadersBackground(Graphics g, TreeListRow row, Rectangle bounds);
		void PaintScrollBarGap(Graphics g, Rectangle bounds);
		void PaintRowHeader(Graphics g, TreeListRow row, Rectangle bounds);
		void PaintSelectedElement(Graphics g, TreeListElement element, Rectangle bounds, Color selectionBackColor);
		void PaintColumnMoveInidcator(Graphics g, bool insertBefore, TreeListColumn columnMovingTo);
		void PaintMovingColumn(Graphics g, TreeListColumn column, Rectangle bounds);
		void PaintGroup(Graphics g, TreeListGroup group, Rectangle bounds);
		void PaintGroupExpansionIndicator(Graphics g, TreeListGroup group, Rectangle expansionBounds, bool isExpanded);
		void PaintGroupBox(Graphics g, Rectangle bounds, Font font, string groupBoxText, bool groupsAvailable);
		void PaintExpansionIndicator(Graphics g, Rectangle expansionBounds, Rectangle columnBounds, bool isExpanded, bool hasChildren);
		void PaintRowResizeIndicator(Graphics g, int y, int leftBounds, int rightBounds);
		void PaintBusyWaitIndicator(Graphics g);
		void PaintSummaryRow(Graphics g, Rectangle rectangle);
		void PaintSummaryRowColumn(Graphics gc, TreeListColumn column, List<SummarizerBase> summarizers, Rectangle bounds);
		/// <summary>
		/// Gives the grid a scrollbar renderer matching the renderer's style.
		/// </summary>
		ScrollBarExRenderer GetScrollBarRenderer();
		void PaintHoveredRow(Graphics g, TreeListRow row, Rectangle Bounds, Color hoverBackColor);
		void PaintRowDetailsExpansionIndicator(Graphics g, TreeListRow row, bool hoverred);
		void PaintFilterRowLine(Graphics g, Rectangle bounds);
	}

	/// <summary>
	/// MetroButtonRenderer.ApplyColorScheme sets colours for Orange, Red, Blue and Black and leaves
	/// them unchanged for Custom.
	/// </summary>
	public enum MetroScheme
	{
		Orange = 0,
		Red = 1,
		Blue = 2,
		Black = 3,
		Custom = 4,
	}
}
