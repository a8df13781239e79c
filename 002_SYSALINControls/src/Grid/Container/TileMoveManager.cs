/*
 * Lets a user drag tiles around a host control, either snapping them beside a neighbour or
 * dropping them into a TileFlowLayoutPanel, and keeps a slide that holds closed tiles, plus an XML
 * layout of tile names, visibility and positions. When the host gets its window handle, every Tile
 * beneath it is registered through AddTile, whose mouse handlers share the dragStart, dragging,
 * currentDragTile and oldHost fields; then DoLoadLayout is raised so a listener can call
 * LoadLayout. A drag starts on MouseDown, becomes real after more than 5 pixels of MouseMove, and
 * is settled on MouseUp by flow-panel insertion or ArrangeCurrentTile. Closing hides a tile and
 * hands it to the slide, and clicking it there reopens it.
 */
using SYSALIN.Controls.Grid.Util;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;

namespace SYSALIN.Controls.Grid.Container
{
    public class TileMoveManager : Component
    {
        /// <summary>
        /// Mouse position in the pressed tile's own client coordinates at MouseDown; it is the grab
        /// offset used to move the tile and the origin of the 5-pixel drag threshold.
        /// </summary>
        private Point dragStart=Point.Empty;
        /// <summary>
        /// Every tile registered through AddTile, in registration order; name lookup, layout
        /// saving, open/closed queries and overlap checks all walk this list.
        /// </summary>
        private List<Tile> moveableTiles = new List<Tile>();
        private bool autoArrange = true;
        /// <summary>
        /// Gap in pixels left between a snapped tile and the tile it is aligned to in
        /// GetArrangePosition.
        /// </summary>
        private int alignPadding = 6;
        private EnTileAlign slideDockingSide = EnTileAlign.Right;
        private int slideWidth = 70;
        private int slideHeight = 60;

        /// <summary>
        /// Relayed from each registered tile with the manager as sender, so a listener subscribes
        /// once here instead of on every tile.
        /// </summary>
        public event EventHandler<TileEventArgs> CloseClick;
        /// <summary>
        /// Raised from the tile's MouseUp handler with the tile as sender, whether or not a drag
        /// happened.
        /// </summary>
        public event MouseEventHandler MouseUp;
        public event MouseEventHandler MouseDown;
        /// <summary>
        /// Raised in host_HandleCreated after all tiles are registered, which is the point where
        /// LoadLayout can find tiles by name.
        /// </summary>
        public event EventHandler DoLoadLayout;

        protected virtual void OnCloseClick(Tile tile)
        {
            if (CloseClick != null)
            {
                CloseClick(this, new TileEventArgs(tile));
            }
        }

        public event EventHandler<TileEventArgs> HelpClick;
        protected virtual void OnHelpClick(Tile tile)
        {
            if (HelpClick != null)
            {
                HelpClick(this, new TileEventArgs(tile));
            }
        }

        public event EventHandler<TileEventArgs> SettingsClick;
        protected virtual void OnSettingsClick(Tile tile)
        {
            if (SettingsClick != null)
            {
                SettingsClick(this, new TileEventArgs(tile));
            }
        }

        private TileSlide tileSlide;
        public TileSlide Slide 
        {
            get { return tileSlide; }
            // Moves the TileButtonClick subscription from the old slide to the new one, so only
            // the current slide can reopen tiles.
            set 
            {
                if (tileSlide != null)
                {
                    tileSlide.TileButtonClick -= TileSlide_TileButtonClick;
                }
                tileSlide = value;
                if (tileSlide != null)
                {
                    tileSlide.TileButtonClick += TileSlide_TileButtonClick;
                }
            }
        }

        public EnTileAlign SlideDockingSide 
        {
            get { return slideDockingSide; }
            set 
            {
                // Docking is applied only when the side changes and a slide is already assigned; a
                // slide assigned later keeps its own Dock until the side changes again. Left and
                // Right dock vertically and set Width, while Top and Bottom dock horizontally and
                // set Height, both from SlideWidth.
                if (slideDockingSide != value)
                {
                    slideDockingSide = value;
                    if (tileSlide != null)
                    {
                        if (slideDockingSide == EnTileAlign.Left)
                        {
                            tileSlide.Dock = DockStyle.Left;
                            tileSlide.Width = SlideWidth;
                            tileSlide.Orientation = Orientation.Vertical;
                        }
                        else if (slideDockingSide == EnTileAlign.Right)
                        {
                            tileSlide.Dock = DockStyle.Right;
                            tileSlide.Width = SlideWidth;
                            tileSlide.Orientation = Orientation.Vertical;
                        }
                        else if (slideDockingSide == EnTileAlign.Top)
                        {
                            tileSlide.Dock = DockStyle.Top;
                            tileSlide.Height = SlideWidth;
                            tileSlide.Orientation = Orientation.Horizontal;
                        }
                        else if (slideDockingSide == EnTileAlign.Bottom)
                        {
                            tileSlide.Dock = DockStyle.Bottom;
                            tileSlide.Height = SlideWidth;
                            tileSlide.Orientation = Orientation.Horizontal;
                        }
                    }
                }
            }
        }

        public int AlignPadding
        {
            get { return alignPadding; }
            set { alignPadding = value; }
        }

        public bool AutoArrange
        {
            get { return autoArrange; }
            set { autoArrange = value; }
        }

        private Control host;
        public Control Host 
        {
            get { return host; }
            set 
            {
                // Tile registration is deferred to host_HandleCreated, so tiles added to the host
                // after its handle exists are not picked up automatically.
                if (host != value)
                {
                    host = value;
                    host.HandleCreated += host_HandleCreated;
                    host.HandleDestroyed += new EventHandler(host_HandleDestroyed);
                }
            }
        }

        /// <summary>
        /// Applies a layout produced by SaveLayout to tiles that are already registered. The
        /// document must contain MetroTilesLayout/Tiles and each child needs Name, Visible, Left
        /// and Top attributes; a missing node or attribute throws. Names with no registered tile
        /// are skipped, and visible entries only reposition, they never reopen a closed tile.
        /// </summary>
        public void LoadLayout(string xmlLayout)
        {
            XmlDocument doc = new XmlDocument();
            // No resolver is set, so external resources referenced by the XML are not resolved
            // during parsing.
            doc.XmlResolver = null;
            doc.LoadXml(xmlLayout);
            XmlNode tilesNode = doc.SelectSingleNode("//MetroTilesLayout/Tiles");
            foreach (XmlNode tileNode in tilesNode.ChildNodes)
            {
                string tileName = tileNode.Attributes["Name"].Value;
                // Convert.ToBoolean accepts the "True"/"False" text that bool.ToString writes in
                // SaveLayout.
                bool visible = Convert.ToBoolean(tileNode.Attributes["Visible"].Value);
                int left = Convert.ToInt32(tileNode.Attributes["Left"].Value);
                int top = Convert.ToInt32(tileNode.Attributes["Top"].Value);
                Tile tile = GetTileByName(tileName);
                if (tile != null)
                {
                    tile.Left = left;
                    tile.Top = top;
                    if (!visible)
                    {
                        CloseTile(tile);
                    }
                }
            }
        }

        /// <summary>
        /// Linear search returning the first registered tile with the name, so with duplicate names
        /// the earliest registered wins; returns null when none matches.
        /// </summary>
        private Tile GetTileByName(string tileName)
        {
            foreach (Tile tile in moveableTiles)
            {
                if (tile.Name == tileName)
                {
                    return tile;
                }
            }
            return null;
        }

        /// <summary>
        /// Writes every registered tile in list order as a Tile element carrying Name, Visible,
        /// Left and Top, under a root that records the executing assembly's version; the text
        /// round-trips through LoadLayout.
        /// </summary>
        public string SaveLayout()
        {
            string version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString();
            StringWriter strWriter = new StringWriter();
            XmlTextWriter xmlWriter = new XmlTextWriter(strWriter);
            xmlWriter.Formatting = Formatting.Indented;
            xmlWriter.WriteStartElement("MetroTilesLayout");
            xmlWriter.WriteAttributeString("AssemblyVersion", version);
            xmlWriter.WriteStartElement("Tiles");
            foreach (Tile tile in moveableTiles)
            {
                xmlWriter.WriteStartElement("Tile");
                xmlWriter.WriteAttributeString("Name", tile.Name);
                xmlWriter.WriteAttributeString("Visible", tile.Visible.ToString());
                xmlWriter.WriteAttributeString("Left", tile.Left.ToString());
                xmlWriter.WriteAttributeString("Top", tile.Top.ToString());
                xmlWriter.WriteEndElement();
            }
            xmlWriter.WriteEndElement();
            xmlWriter.WriteEndElement();
            xmlWriter.Flush();
            // Closing the XmlTextWriter flushes it; the StringWriter's buffer is still readable
            // afterwards, which ToString relies on.
            xmlWriter.Close();
            return strWriter.ToString();
        }

        /// <summary>
        /// Registers a tile and attaches its drag, button and relay handlers. The handlers capture
        /// this tile, so adding the same tile twice lists it twice and attaches every handler
        /// twice.
        /// </summary>
        public void AddTile(Tile tile)
        {
            moveableTiles.Add(tile);

            tile.MouseDown += (s, me) =>
            {
                // A press on one of the tile's buttons does not start a drag, but the tile is
                // still brought to front.
                if (!tile.ButtonPressed)
                {
                    TileFlowLayoutPanel flp = tile.Parent as TileFlowLayoutPanel;
                    if (flp != null)
                    {
                        // Freezes the source flow panel's arranging while the tile is dragged out
                        // of it; MouseUp re-enables it through oldHost and forces a layout pass.
                        flp.SuspendAutoArrange = true;
                        oldHost = flp;
                    }
                    dragStart = new Point(me.X, me.Y);
                    // Capturing keeps MouseMove arriving at this tile even when the pointer leaves
                    // it, which the threshold check in MouseMove depends on.
                    tile.Capture = true;
                    currentDragTile = tile;
                    if (MouseDown != null)
                    {
                        MouseDown(tile, me); ;
                    }
                }
                tile.BringToFront();
            };

            tile.MouseUp += (s, me) =>
            {
                if (dragging)
                {
                    dragging = false;
                    tile.Capture = false;
                    tile.Dragging = false;
                    // Looks for a flow panel under the dragged tile; Bounds are still in host
                    // coordinates at this point, which is what TryFindTileFlowlayout compares
                    // against.
                    TileFlowLayoutPanel tileFlowLayoutPanel = TryFindTileFlowlayout(host);
                    if (tileFlowLayoutPanel != null)
                    {
                        host.Controls.Remove(currentDragTile);
                        // Converts the tile's location from host coordinates to flow-panel
                        // coordinates through screen coordinates so the insertion search compares
                        // like with like.
                        Point p = tileFlowLayoutPanel.PointToClient(host.PointToScreen(currentDragTile.Location));
                        Rectangle r = new Rectangle(p.X, p.Y, currentDragTile.Width, currentDragTile.Height);
                        tileFlowLayoutPanel.SuspendAutoArrange = false;
                        tileFlowLayoutPanel.Controls.Add(currentDragTile);
                        // Called after the tile joins the panel, so currentDragTile.Parent is the
                        // panel and only the panel's other visible tiles are returned.
                        List<Tile> tilesInParent = GetTilesInParent(tileFlowLayoutPanel);
                        int insertIndex = 0;
                        int shortestDist = int.MaxValue;
                        bool isBetweenTiles = false;
                        // Chooses the child index of the tile whose top-left corner is closest in
                        // Manhattan distance. Example: drop at (120,40), tile A at (100,30) gives
                        // 20+10=30 and tile B at (220,30) gives 100+10=110, so A's index wins.
                        foreach (Tile tl in tilesInParent)
                        {

                            int x = Math.Abs(p.X - tl.Left);
                            int y = Math.Abs(p.Y - tl.Top);
                            int dist = x + y;
                            if (dist < shortestDist)
                            {
                                shortestDist = dist;
                                insertIndex = tl.Parent.Controls.GetChildIndex(tl);
                            }
                            if (r.IntersectsWith(tl.Bounds))
                            {
                                isBetweenTiles = true;
                            }
                        }
                        // When the dropped rectangle overlaps no tile, the tile goes to the end
                        // instead, using the count of the other visible tiles as index.
                        if (!isBetweenTiles)
                        {
                            insertIndex = tilesInParent.Count;
                        }

                        tileFlowLayoutPanel.Controls.SetChildIndex(currentDragTile, insertIndex);
                        if (oldHost != null)
                        {
                            oldHost.SuspendAutoArrange = false;
                            oldHost.PerformLayout();
                        }
                    }
                    else
                    {
                        // Dropped outside any flow panel: the tile stays where it is unless
                        // auto-arrange snaps it beside an overlapped tile.
                        ArrangeCurrentTile();
                    }
                }
                if (MouseUp != null)
                {
                    MouseUp(tile, me);
                }
                // Cleared on every MouseUp, so GetTilesInParent and FindIntersectingTile find
                // nothing until the next press.
                currentDragTile = null;
            };

            tile.MouseMove += (s, me) =>
            {
                if (tile.Capture)
                {
                    Point p = me.Location;
                    // Movement beyond 5 pixels on either axis turns the press into a drag;
                    // dragging then stays true until MouseUp even if the pointer returns.
                    if (Math.Abs(p.X - dragStart.X) > 5 || Math.Abs(me.Location.Y - dragStart.Y) > 5)
                    {
                        dragging = true;
                    }
                }
                if (dragging && currentDragTile != null)
                {
                    currentDragTile.Dragging = true;
                    // For a StackPanel host the tile is reparented to the host on the first move
                    // and positioned with SetWindowPos, first at (-1000,-1000) and then under the
                    // pointer.
                    if (host is StackPanel)
                    {
                        if (currentDragTile.Parent != host)
                        {
                            host.Controls.Add(currentDragTile);
                            WinAPI.SetWindowPos(currentDragTile.Handle, IntPtr.Zero, -1000, -1000, currentDragTile.Width, currentDragTile.Height, WinAPI.SetWindowPosFlags.ShowWindow);
                        }
                        // New position is the current position plus the pointer's travel from the
                        // grab point. Example: tile at Left 100 grabbed at X 20, pointer now at X
                        // 35, gives 35+100-20 = 115.
                        WinAPI.SetWindowPos(currentDragTile.Handle, IntPtr.Zero, me.X + currentDragTile.Left - dragStart.X, me.Y + currentDragTile.Top - dragStart.Y, currentDragTile.Width, currentDragTile.Height, WinAPI.SetWindowPosFlags.ShowWindow);
                    }
                    else
                    {
                        PreventMoveOverHostBounds(me);
                    }
                }
            };

            tile.CloseClick += (s, tea) =>
            {
                OnCloseClick(tea.Tile);
            };

            tile.HelpClick += (s, tea) =>
            {
                OnHelpClick(tea.Tile);
            };

            tile.SettingsClick += (s, tea) =>
            {
                OnSettingsClick(tea.Tile);
            };

        }

        /// <summary>
        /// Sums Location offsets up to, but not including, the host, or the topmost parent when
        /// the host is not an ancestor. The result is compared against the dragged tile's Bounds
        /// in TryFindTileFlowlayout.
        /// </summary>
        private Point LocationOnClient(Control c)
        {
            Point p = new Point(0, 0);
            while (c != host && c.Parent != null)
            {
                p.Offset(c.Location);
                c = c.Parent;
            }
            return p;
        }

        /// <summary>
        /// Searches only two levels: direct children of the container that are ContainerControls,
        /// then their direct children. Returns the first TileFlowLayoutPanel whose host-relative
        /// rectangle overlaps the dragged tile, or null.
        /// </summary>
        private TileFlowLayoutPanel TryFindTileFlowlayout(Control container)
        {
            foreach (Control c in container.Controls)
            {
                if (c is ContainerControl)
                {
                    foreach (Control ch in c.Controls)
                    {
                        TileFlowLayoutPanel cc = ch as TileFlowLayoutPanel;
                        if (cc != null)
                        {
                            Point p = LocationOnClient(cc);
                            Rectangle r = new Rectangle(p.X, p.Y, cc.Width, cc.Height);
                            if (currentDragTile.Bounds.IntersectsWith(r))
                            {
                                return cc;
                            }
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Returns a new list of the registered tiles whose Visible is true, in registration order;
        /// GetClosedTiles is its complement.
        /// </summary>
        public List<Tile> GetOpenTiles()
        {
            List<Tile> tiles = new List<Tile>();
            foreach (Tile tile in moveableTiles)
            {
                if (tile.Visible)
                {
                    tiles.Add(tile);
                }
            }
            return tiles;
        }

        public List<Tile> GetClosedTiles()
        {
            List<Tile> tiles = new List<Tile>();
            foreach (Tile tile in moveableTiles)
            {
                if (!tile.Visible)
                {
                    tiles.Add(tile);
                }
            }
            return tiles;
        }

        /// <summary>
        /// Shows the tile and removes it from the slide, then recomputes whether the slide itself
        /// should be visible.
        /// </summary>
        public void OpenTile(Tile tile)
        {
            tile.Visible = true;
            if (tileSlide != null)
            {
                tileSlide.RemoveTile(tile);
                SetSlideVisibility();
            }
        }

        /// <summary>
        /// Hides the tile and hands it to the slide; also reached from LoadLayout for entries saved
        /// as invisible.
        /// </summary>
        public void CloseTile(Tile tile)
        {
            tile.Visible = false;
            if (tileSlide != null)
            {
                tileSlide.AddTile(tile);
                SetSlideVisibility();
            }
        }

        /// <summary>
        /// True from the threshold crossing in MouseMove until MouseUp; it is shared by all tiles
        /// because only one tile holds capture at a time.
        /// </summary>
        bool dragging;
        private Tile currentDragTile;

        private void TileSlide_TileButtonClick(object sender, TileEventArgs e)
        {
            OpenTile(e.Tile);
        }

        private void host_HandleDestroyed(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Order matters: tiles must be registered before DoLoadLayout so LoadLayout can find them
        /// by name, and slide visibility is set last because loading may have closed tiles.
        /// </summary>
        private void host_HandleCreated(object sender, EventArgs e)
        {
            if (tileSlide != null)
            {
                tileSlide.Width = SlideWidth;
            }
            AddTilesRecursively(host);
            if (DoLoadLayout != null)
            {
                DoLoadLayout(this, EventArgs.Empty);
            }
            SetSlideVisibility();
        }

        /// <summary>
        /// Recurses into every child, tiles included, so tiles nested in panels or containers at
        /// any depth are registered.
        /// </summary>
        private void AddTilesRecursively(Control host)
        {
            foreach (Control c in host.Controls)
            {
                Tile t = c as Tile;
                if (t != null)
                {
                    AddTile(t);
                }
                AddTilesRecursively(c);
            }
        }

        public int SlideWidth 
        {
            get { return slideWidth; }
            set 
            {
                if (slideWidth != value)
                {
                    slideWidth = value;
                    if (tileSlide != null)
                    {
                        tileSlide.Width = value;
                        tileSlide.Refresh();
                    }
                }
            }
        }

        public int SlideHeight
        {
            get { return slideHeight; }
            set
            {
                if (slideHeight != value)
                {
                    slideHeight = value;
                    if (tileSlide != null)
                    {
                        tileSlide.Height = value;
                        tileSlide.Refresh();
                    }
                }
            }
        }



        /// <summary>
        /// In the designer the slide always shows; at run time it shows only when its IsOpen is
        /// true.
        /// </summary>
        private void SetSlideVisibility()
        {
            if (tileSlide != null)
            {
                tileSlide.Visible = DesignMode || tileSlide.IsOpen;
                tileSlide.Refresh();
            }
        }

        /// <summary>
        /// Returns visible tiles in the container that share the dragged tile's parent, excluding
        /// the dragged tile; with no drag in progress the list is empty.
        /// </summary>
        public List<Tile> GetTilesInParent(Control container)
        {
            List<Tile> tiles = new List<Tile>();
            foreach (Control c in container.Controls)
            {
                Tile t = c as Tile;
                if (t != null && t != currentDragTile && currentDragTile != null &&
                    t.Visible && t.Parent==currentDragTile.Parent)
                {
                    tiles.Add(t);
                }
            }
            return tiles;
        }

        /// <summary>
        /// Snaps the dropped tile beside the first tile it overlaps. The position is discarded when
        /// GetArrangePosition returns Point.Empty or when the slot would overlap another tile in
        /// the same parent.
        /// </summary>
        private void ArrangeCurrentTile()
        {
            if (AutoArrange)
            {
                Tile tile = FindIntersectingTile();
                if (tile != null)
                {
                    Point p = GetArrangePosition(tile);
                    if (!p.IsEmpty)
                    {
                        if (!IntersectsOtherTile(p))
                        {
                            ApplyTileLocation(p);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Tests the dragged tile's size at p against every registered tile with the same parent,
        /// visible or not.
        /// </summary>
        private bool IntersectsOtherTile(Point p)
        {
            Rectangle r = new Rectangle(p.X, p.Y, currentDragTile.Width, currentDragTile.Height);
            foreach (Tile tl in moveableTiles)
            {
                if (tl.Parent == currentDragTile.Parent && tl != currentDragTile)
                {
                    if (tl.Bounds.IntersectsWith(r))
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        private void ApplyTileLocation(Point p)
        {
            currentDragTile.Left = p.X;
            currentDragTile.Top = p.Y;
        }

        /// <summary>
        /// Returns the first registered visible tile, by registration order, that shares the
        /// dragged tile's parent and overlaps it.
        /// </summary>
        private Tile FindIntersectingTile()
        {
            foreach (Tile tile in moveableTiles)
            {
                if (tile != currentDragTile && currentDragTile != null && 
                    tile.Visible && tile.Parent==currentDragTile.Parent)
                {
                    if (tile.Bounds.IntersectsWith(currentDragTile.Bounds))
                    {
                        return tile;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Edge midpoints in the fixed order top, right, bottom, left; GetArrangePosition's index
        /// branches depend on this order.
        /// </summary>
        Point[] GetMiddlePoints(Tile tile)
        {
            return new Point[] {
                new Point(tile.Left + tile.Width/2,tile.Top),
                new Point(tile.Right,tile.Top + tile.Height/2),
                new Point(tile.Left + tile.Width/2,tile.Bottom),
                new Point(tile.Left,tile.Top + tile.Height/2)
            };
        }

        /// <summary>
        /// For each edge midpoint closer to the dragged tile's center than any earlier one,
        /// proposes a slot on that side if it fits in the host. Example: target at (100,100) 80x80,
        /// dragged 80x80 centered at (200,140): top gives distance 72 and slot (100,14), then right
        /// gives 20 and slot (186,100) when 266 fits the host width.
        /// </summary>
        private Point GetArrangePosition(Tile tile)
        {
            int minDist = int.MaxValue;
            int dist = minDist;
            Point retVal = Point.Empty;
            Point pDragCenter = new Point(
                currentDragTile.Left + currentDragTile.Width / 2,
                currentDragTile.Top + currentDragTile.Height / 2);
            Point[] middleAlignPoints = GetMiddlePoints(tile);
            int coord = 0;
            for (int i = 0; i < middleAlignPoints.Length; i++)
            {
                Point p = middleAlignPoints[i];
                dist = GetDistance(pDragCenter, p);
                // Strict comparison keeps the earlier side on ties. When the nearer side's slot
                // does not fit, retVal keeps the slot from an earlier side or stays empty.
                if (dist < minDist)
                {
                    minDist = dist;
                    if (i == 0)
                    {
                        coord = tile.Top - currentDragTile.Height - AlignPadding;
                        if (coord >= 0)
                        {
                            retVal.X = tile.Left;
                            retVal.Y = coord;
                        }
                    }
                    else if (i == 1)
                    {
                        coord = tile.Right + AlignPadding;
                        if (coord + currentDragTile.Width <= host.Width)
                        {
                            retVal.X = coord;
                            retVal.Y = tile.Top;
                        }
                    }
                    else if (i == 2)
                    {
                        coord = tile.Bottom + AlignPadding;
                        if (coord + currentDragTile.Height <= host.Height)
                        {
                            retVal.X = tile.Left;
                            retVal.Y = coord;
                        }
                    }
                    else
                    {
                        coord = tile.Left - AlignPadding - currentDragTile.Width;
                        if (coord >= 0)
                        {
                            retVal.X = coord;
                            retVal.Y = tile.Top;
                        }
                    }
                }
            }
            return retVal;
        }

        /// <summary>
        /// Euclidean distance truncated toward zero to an int.
        /// </summary>
        private int GetDistance(Point pCenter, Point p)
        {
            return (int)Math.Sqrt(Math.Pow(p.X - pCenter.X, 2) + Math.Pow(p.Y - pCenter.Y, 2));
        }

        /// <summary>
        /// Moves the dragged tile by the pointer's travel, clamping by the tile's current edges.
        /// Example: host 500 wide, tile 100 wide with Right at 510, gives Left = min(400,
        /// proposed); a tile still inside only has Left kept at 0 or more.
        /// </summary>
        private void PreventMoveOverHostBounds(MouseEventArgs me)
        {
            int fromX = 0; int toX = host.Width;
            int fromY = 0; int toY = host.Height;

            if (currentDragTile.Right < toX)
            {
                currentDragTile.Left = Math.Max(fromX, me.X + currentDragTile.Left - dragStart.X);
            }
            else
            {
                currentDragTile.Left = Math.Min(toX - currentDragTile.Width, me.X + currentDragTile.Left - dragStart.X);
            }

            if (currentDragTile.Bottom < toY)
            {
                currentDragTile.Top = Math.Max(fromY, me.Y + currentDragTile.Top - dragStart.Y);
            }
            else
            {
                currentDragTile.Top = Math.Min(toY - currentDragTile.Height, me.Y + currentDragTile.Top - dragStart.Y);
            }
        }

        /// <summary>
        /// Flow panel the current drag started from, set on MouseDown and resumed and laid out on
        /// MouseUp after a drop into a flow panel.
        /// </summary>
        private TileFlowLayoutPanel oldHost; 
    }
}
