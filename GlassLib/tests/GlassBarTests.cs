/*
 * Exercises GlassBar layout, mouse, keyboard, item collection and loading animation through a
 * subclass that hosts the bar on a real form and calls its protected handlers directly. Layout is
 * checked indirectly: TabThrough presses Tab then Space until the bar refuses Tab, and the
 * ItemClicked log then lists the shown items in order. Each test builds a DrivenBar in a using
 * block so its form is disposed, and calls Repaint after every size or property change because
 * painting is what lays the items out.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GlassLib;
using Xunit;

namespace GlassLib.Tests
{
    public class GlassBarTests
    {
        /// <summary>
        /// A GlassBar on a shown form, driven by the mouse and keyboard handlers that Windows Forms
        /// calls. The mouse is moved for real, since the bar reads Control.MousePosition.
        /// </summary>
        class DrivenBar : GlassBar, IDisposable
        {
            /// <summary>
            /// The bar's host form, owned by the DrivenBar and disposed with it.
            /// </summary>
            public readonly Form Form = new Form();
            /// <summary>
            /// Every item the bar reports through ItemClicked, in order; tests read it as the
            /// outcome of mouse or keyboard actions.
            /// </summary>
            public readonly List<GlassBarItem> Clicked = new List<GlassBarItem>();

            public DrivenBar(int width, params GlassBarItem[] items)
            {
                // Animations and the main command button are turned off so state and layout depend
                // only on the items passed in.
                UseAnimations = false;
                ShowMainCommandButton = false;
                Items.AddRange(items);
                ItemClicked += item => Clicked.Add(item);
                // The form sits at the screen origin with a fixed client size, so the width
                // argument decides how many items fit.
                Form.StartPosition = FormStartPosition.Manual;
                Form.Location = new Point(0, 0);
                Form.ClientSize = new Size(width, 120);
                // Adding the bar and showing the form creates the handles that painting and
                // PointToScreen need.
                Form.Controls.Add(this);
                Form.Show();
                Repaint();
            }

            /// <summary>Paints the bar, which lays the items out.</summary>
            public void Repaint()
            {
                // Pending messages are pumped before and after the synchronous Refresh, so resize
                // messages are handled first and anything queued by painting is handled after.
                Application.DoEvents();
                Refresh();
                Application.DoEvents();
            }

            public void MouseTo(Point client)
            {
                // Cursor.Position takes screen coordinates, so the client point is converted
                // first; DoEvents lets the bar handle the resulting mouse move before the next
                // press.
                Cursor.Position = PointToScreen(client);
                Application.DoEvents();
            }

            /// <summary>
            /// The event args carry zero coordinates, so Press and Release only hit an item after
            /// MouseTo has placed the real cursor.
            /// </summary>
            public void Press() { OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)); }
            public void Release() { OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)); }

            public bool Key(Keys key)
            {
                // ProcessTabKey reports whether the bar took the focus move; false means focus
                // would leave the bar.
                if (key == Keys.Tab) return ProcessTabKey(true);
                // Space and Return are sent as a down then up pair and always report true, since
                // the click is checked through Clicked rather than the return value.
                if (key == Keys.Space || key == Keys.Return)
                {
                    OnKeyDown(new KeyEventArgs(key));
                    OnKeyUp(new KeyEventArgs(key));
                    return true;
                }
                // Other keys, such as the arrows, go through ProcessCmdKey with an empty message;
                // its result tells whether the bar handled the key.
                Message msg = new Message();
                return ProcessCmdKey(ref msg, key);
            }

            /// <summary>Tabs through the bar from the start, pressing Space on each item reached.</summary>
            public List<GlassBarItem> TabThrough()
            {
                // Clicked is cleared first so the result holds only the items reached in this
                // pass.
                Clicked.Clear();
                while (Key(Keys.Tab) && Clicked.Count < 100) Key(Keys.Space);
                // The loop stops when Tab is refused or after 100 clicks, so a bar that keeps
                // taking Tab cannot hang the test; a copy is returned so later clicks do not
                // change it.
                return new List<GlassBarItem>(Clicked);
            }

            /// <summary>
            /// Disposing the form also disposes the bar, since the bar is one of its controls.
            /// </summary>
            void IDisposable.Dispose() { Form.Dispose(); }
        }

        static GlassBarItem[] MakeItems(int count)
        {
            GlassBarItem[] items = new GlassBarItem[count];
            // Each item gets a distinct text and a 16 by 16 image, so items can be told apart and
            // each has an icon to lay out.
            for (int i = 0; i < count; i++) items[i] = new GlassBarItem("Item" + i, new Bitmap(16, 16));
            return items;
        }

        static Point Center(GlassBarItem item)
        {
            // The item's ClientRectangle is taken as bar-client coordinates, so its center can go
            // straight to MouseTo.
            Rectangle rt = item.ClientRectangle;
            return new Point(rt.X + rt.Width / 2, rt.Y + rt.Height / 2);
        }

        #region Layout
        [Fact]
        public void MinimizeToolBar_DropsItemsThatDoNotFitFromTheEnd()
        {
            GlassBarItem[] items = MakeItems(8);
            using (DrivenBar bar = new DrivenBar(200, items))
            {
                // MinimumButtons 0 lets the bar show however many items fit in 200 pixels, which
                // with eight items is some but not all.
                bar.MinimumButtons = 0;
                bar.Repaint();
                List<GlassBarItem> shown = bar.TabThrough();
                Assert.InRange(shown.Count, 1, items.Length - 1);
                // The shown items must be a prefix of the list, so items are dropped from the end.
                Assert.Equal(new List<GlassBarItem>(items).GetRange(0, shown.Count), shown);

                // Turning MinimizeToolBar off brings back all eight items in the same 200-pixel
                // width.
                bar.MinimizeToolBar = false;
                bar.Repaint();
                Assert.Equal(items, bar.TabThrough());
            }
        }

        [Fact]
        public void MinimumButtons_ShowsAllThatFitOrNone()
        {
            GlassBarItem[] items = MakeItems(8);
            using (DrivenBar bar = new DrivenBar(200, items))
            {
                bar.MinimumButtons = 0;
                bar.Repaint();
                // cFit, the count that fits at this width, becomes a threshold: asking for cFit
                // shows them all, asking for cFit + 1 shows none.
                int cFit = bar.TabThrough().Count;

                bar.MinimumButtons = cFit;
                bar.Repaint();
                Assert.Equal(cFit, bar.TabThrough().Count);

                bar.MinimumButtons = cFit + 1;
                bar.Repaint();
                Assert.Empty(bar.TabThrough());

                // The default -1 asks for every item: not all fit, so none is shown.
                bar.MinimumButtons = -1;
                bar.Repaint();
                Assert.Empty(bar.TabThrough());

                // Once the form is wide enough, all of them are.
                bar.Form.ClientSize = new Size(800, 120);
                // 800 pixels is taken as wide enough for all eight items, so the -1 requirement is
                // met.
                bar.Repaint();
                Assert.Equal(items, bar.TabThrough());
            }
        }

        [Fact]
        public void MinimumButtons_BelowMinusOneThrows()
        {
            using (DrivenBar bar = new DrivenBar(300))
            {
                // The rejected value leaves the default -1 in place.
                Assert.Throws<ArgumentOutOfRangeException>(() => bar.MinimumButtons = -2);
                Assert.Equal(-1, bar.MinimumButtons);
            }
        }
        #endregion

        #region Mouse
        [Fact]
        public void PressAndRelease_OnItem_RaisesItemClickedOnce()
        {
            GlassBarItem[] items = MakeItems(3);
            using (DrivenBar bar = new DrivenBar(400, items))
            {
                // The cursor is moved for real before the press, and both press and release happen
                // over the same item.
                bar.MouseTo(Center(items[1]));
                bar.Press();
                bar.Release();
                Assert.Equal(new[] { items[1] }, bar.Clicked);
            }
        }

        [Fact]
        public void PressAndRelease_OnSeparatorDisabledOrEmptySpace_OrAcrossItems_RaisesNothing()
        {
            GlassBarItem[] items = MakeItems(4);
            items[1].IsSeparator = true;
            items[2].Enabled = false;
            using (DrivenBar bar = new DrivenBar(400, items))
            {
                // Clicks on the separator, the disabled item and the point (2, 2), expected to lie
                // outside every item, must raise nothing.
                foreach (Point pt in new[] { Center(items[1]), Center(items[2]), new Point(2, 2) })
                {
                    bar.MouseTo(pt);
                    bar.Press();
                    bar.Release();
                }
                // Pressed on one item, released on another.
                bar.MouseTo(Center(items[0]));
                bar.Press();
                bar.MouseTo(Center(items[3]));
                bar.Release();
                // One assertion covers all four cases, since Clicked collects every raise.
                Assert.Empty(bar.Clicked);
            }
        }
        #endregion

        #region Keyboard
        [Fact]
        public void TabAndArrows_MoveToNextFocusableItem_SpaceAndEnterClickIt()
        {
            GlassBarItem[] items = MakeItems(4);
            items[1].IsSeparator = true;
            items[2].Enabled = false;
            using (DrivenBar bar = new DrivenBar(400, items))
            {
                // The first Tab lands on items[0], which Space then clicks.
                Assert.True(bar.Key(Keys.Tab));
                bar.Key(Keys.Space);
                // The separator and the disabled item are skipped.
                Assert.True(bar.Key(Keys.Right));
                // Right from items[0] reaches items[3], and Return clicks it.
                bar.Key(Keys.Return);
                // Left from items[3] goes back to items[0].
                Assert.True(bar.Key(Keys.Left));
                bar.Key(Keys.Space);
                // Right returns to items[3], the last focusable item, so the following Tab finds
                // nothing after it.
                Assert.True(bar.Key(Keys.Right));
                // Past the last item the key is left to the form, so focus can leave the bar.
                Assert.False(bar.Key(Keys.Tab));
                // The log shows which item each key landed on: items[0], items[3], items[0].
                Assert.Equal(new[] { items[0], items[3], items[0] }, bar.Clicked);
            }
        }

        [Fact]
        public void NarrowedUntilNoItemFits_KeyboardMovesAmongCenterButtons_WideningBringsItemsBack()
        {
            GlassBarItem[] items = MakeItems(6);
            using (DrivenBar bar = new DrivenBar(600, items))
            {
                // With the main and both secondary command buttons shown, tabbing reaches the six
                // items plus three buttons, nine stops in all.
                bar.ShowMainCommandButton = true;
                bar.ShowSecondaryCommandButtons = true;
                bar.MainButtonText = "Start";
                bar.LeftButtonText = "Back";
                bar.RightButtonText = "Forward";
                bar.Repaint();
                Assert.Equal(9, bar.TabThrough().Count);

                // At 250 pixels no item fits, and tabbing reaches only the three buttons in the
                // order Back, Start, Forward.
                bar.Form.ClientSize = new Size(250, 120);
                bar.Repaint();
                Assert.Equal(new[] { "Back", "Start", "Forward" }, bar.TabThrough().ConvertAll(item => item.Text));

                // Widening back to 600 restores all nine stops, so items hidden by narrowing are
                // not lost.
                bar.Form.ClientSize = new Size(600, 120);
                bar.Repaint();
                Assert.Equal(9, bar.TabThrough().Count);
            }
        }

        [Fact]
        public void CueOnAnItemThatNoLongerFits_LeftMovesToTheLastShownItem()
        {
            GlassBarItem[] items = MakeItems(8);
            using (DrivenBar bar = new DrivenBar(400, items))
            {
                bar.MinimumButtons = 0;
                // Tab is taken eight times, so all eight items fit at 400 pixels and the keyboard
                // cue ends on the last one.
                foreach (GlassBarItem item in items) Assert.True(bar.Key(Keys.Tab));
                // Narrowing to 200 hides the cued item.
                bar.Form.ClientSize = new Size(200, 120);
                bar.Repaint();
                // Left from an item that is no longer shown moves to the last shown item, which
                // Space then clicks.
                Assert.True(bar.Key(Keys.Left));
                bar.Key(Keys.Space);
                GlassBarItem clicked = bar.Clicked[0];
                // Tab from that item is refused, confirming the cue sits at the end of the shown
                // items.
                Assert.False(bar.Key(Keys.Tab));
                // TabThrough rebuilds the shown list so its last entry can be compared with the
                // clicked item.
                List<GlassBarItem> shown = bar.TabThrough();
                Assert.InRange(shown.Count, 1, items.Length - 1);
                Assert.Same(shown[shown.Count - 1], clicked);
            }
        }
        #endregion

        #region Items
        [Fact]
        public void Collection_SetsOwnerOnAddAndSet_ClearsItOnRemoveAndReplace()
        {
            using (DrivenBar bar = new DrivenBar(300))
            {
                GlassBarItem item = new GlassBarItem("A"), other = new GlassBarItem("B");
                // Adding sets Owner to the bar.
                bar.Items.Add(item);
                Assert.Same(bar, item.Owner);
                // Replacing through the indexer hands ownership to the new item and clears it on
                // the old one.
                bar.Items[0] = other;
                Assert.Same(bar, other.Owner);
                Assert.Null(item.Owner);
                // Removing clears Owner.
                bar.Items.Remove(other);
                Assert.Null(other.Owner);
            }
        }

        [Fact]
        public void IsSeparator_KeepsTheTextAndGivesItBack()
        {
            GlassBarItem item = new GlassBarItem("Save");
            // Setting IsSeparator twice must not overwrite the saved text with "-"; turning it off
            // afterwards still restores "Save".
            item.IsSeparator = true;
            item.IsSeparator = true;
            Assert.Equal("-", item.Text);
            // A separator cannot take focus, which is why tabbing skips it.
            Assert.False(item.CanFocus);
            item.IsSeparator = false;
            Assert.Equal("Save", item.Text);
            // An item that never was a separator keeps its text.
            item = new GlassBarItem("Open");
            // Clearing the flag on a normal item does not replace its text.
            item.IsSeparator = false;
            Assert.Equal("Open", item.Text);
        }
        #endregion

        #region Loading animation
        [Fact]
        public void LoadingAnimation_EnabledAgainBeforeItStops_KeepsRunning()
        {
            using (DrivenBar bar = new DrivenBar(300))
            {
                // Enable, disable and enable come in quick succession, so the second enable
                // arrives before the animation has stopped; the property must still read true
                // after 100 ms and a repaint.
                bar.LoadingAnimationEnabled = true;
                bar.LoadingAnimationEnabled = false;
                bar.LoadingAnimationEnabled = true;
                System.Threading.Thread.Sleep(100);
                bar.Repaint();
                Assert.True(bar.LoadingAnimationEnabled);

                // Disabling with no re-enable lets the animation stop; after the wait and repaint
                // the property reads false.
                bar.LoadingAnimationEnabled = false;
                System.Threading.Thread.Sleep(100);
                bar.Repaint();
                Assert.False(bar.LoadingAnimationEnabled);
            }
        }
        #endregion
    }
}
