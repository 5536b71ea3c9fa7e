/*
 * Builds a right-click menu for a spectrum display whose items are copies of shared static items.
 * A click on a copy is translated back to the matching static item before the event is raised, so
 * handlers can compare the clicked item against `BuiltContextMenu.Ref` and the other static items.
 */
using System;
using System.Windows.Forms;

namespace SaDisplayLib
{
    internal sealed class BuiltContextMenu : ContextMenuStrip
    {
        public static readonly ToolStripMenuItem Ref = new ToolStripMenuItem("Ref");
        public static readonly ToolStripMenuItem Div = new ToolStripMenuItem("Div");
        public static readonly ToolStripMenuItem Start = new ToolStripMenuItem("Start Frequency");
        public static readonly ToolStripMenuItem Stop = new ToolStripMenuItem("Stop Frequency");
        public static readonly ToolStripMenuItem Zone = new ToolStripMenuItem("Zone Mode");
        internal static ToolStripItem Separator() => new ToolStripSeparator();
        /// <summary>
        /// Each instance gets new items carrying only the static items' text, so the static items
        /// are never placed in a menu themselves.
        /// </summary>
        public BuiltContextMenu() => Items.AddRange(new ToolStripItem[] { new ToolStripMenuItem(Ref.Text) ,
                                            new ToolStripMenuItem(Div.Text),Separator(),
                                            new ToolStripMenuItem(Start.Text), new ToolStripMenuItem(Stop.Text),Separator(),
                                            new ToolStripMenuItem(Zone.Text)
        });
        protected override void OnItemClicked(ToolStripItemClickedEventArgs e)
        {
            var items = new[] { Ref, Div, Start, Stop, Zone };
            // Items are matched by text alone; separators and any item whose text matches no
            // static item raise no event.
            var item = Array.Find(items, i => i.Text == e.ClickedItem.Text);
            if (item != null)
            {
                // The shared `Zone.Checked` holds the toggle state and is copied onto the clicked
                // item, so the tick shown and the shared state flip together.
                if (item == Zone && e.ClickedItem is ToolStripMenuItem)
                {
                    (e.ClickedItem as ToolStripMenuItem).Checked = Zone.Checked = !Zone.Checked;
                }
                // The raised event carries the static item, not the clicked copy.
                var para = new ToolStripItemClickedEventArgs(item);

                base.OnItemClicked(para);
            }
        }
    }
}
