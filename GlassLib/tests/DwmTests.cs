/*
 * Checks the Dwm facade on a machine without the Desktop Window Manager: calls that would reach it
 * return blank values or do nothing, while argument checks and the in-memory DwmColorization type
 * still behave fully. Two tests change the static Dwm.ThrowExceptionTypes and put it back in a
 * finally block, so they rely on the assembly-wide serial run set below. The thumbnail and glass
 * tests create real forms only for their window handles and dispose them through using blocks.
 */
using System;
using System.Windows.Forms;
using GlassLib;
using Xunit;

// The tests below change the static Dwm.ThrowExceptionTypes, which every DWM call reads:
// no other test may run beside them.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GlassLib.Tests
{
    public class DwmTests
    {
        [Fact]
        public void Colorization_WithoutDwm_GetIsBlankAndSetRejectsNull()
        {
            // Every later assertion in this test assumes the host has no DWM, so this line checks
            // that premise rather than a result.
            Assert.False(Dwm.IsFeatureAvailable());

            DwmColorization dc = Dwm.Colorization;
            // Without DWM the getter gives a colorization with zero color and no opaque blend
            // rather than null.
            Assert.Equal(0u, dc.Color);
            Assert.False(dc.OpaqueBlend);
            // A blank instance is writable and separate from the next one fetched.
            dc.Color = 0x12345678;
            Assert.Equal(0u, Dwm.Colorization.Color);
            // DwmColorization.Current reads the same blank state as Dwm.Colorization.
            Assert.Equal(0u, DwmColorization.Current.Color);

            // Setting a non-null value is accepted and ignored without DWM, while null is checked
            // before anything else and throws.
            Dwm.Colorization = DwmColorization.Frost;
            Assert.Throws<ArgumentNullException>(() => Dwm.Colorization = null);
        }

        [Fact]
        public void UnsupportedFeaturesFlag_MakesEveryDwmCallThrow()
        {
            // The old flags are saved so the finally block restores them even when an assertion
            // fails, and later tests run with the default behavior.
            DwmExceptionTypes old = Dwm.ThrowExceptionTypes;
            try
            {
                // With UnsupportedFeatures set, each entry point below that needs DWM throws
                // InvalidOperationException instead of returning a blank value: a method, a
                // property getter, a nested call and a nested property.
                Dwm.ThrowExceptionTypes = DwmExceptionTypes.UnsupportedFeatures;
                Assert.Throws<InvalidOperationException>(() => Dwm.IsFeatureAvailable());
                Assert.Throws<InvalidOperationException>(() => Dwm.Colorization);
                Assert.Throws<InvalidOperationException>(() => Dwm.Flip3D.Enter());
                Assert.Throws<InvalidOperationException>(() => Dwm.Composition.Enabled);
                // Null is still rejected first.
                Assert.Throws<ArgumentNullException>(() => Dwm.Colorization = null);
                // An instance that is not the system one never reaches DWM.
                new DwmColorization(1u, false).Color = 2u;

                // With only the DesktopWindowManager flag set, IsFeatureAvailable no longer throws
                // and reports false again.
                Dwm.ThrowExceptionTypes = DwmExceptionTypes.DesktopWindowManager;
                Assert.False(Dwm.IsFeatureAvailable());
            }
            finally
            {
                Dwm.ThrowExceptionTypes = old;
            }
        }

        [Fact]
        public void Thumbnail_WithoutDwm_StaysUnregisteredAndKeepsValues()
        {
            // Both forms supply real window handles; the thumbnail is disposed before the forms
            // because nested using blocks unwind in reverse order.
            using (Form src = new Form())
            using (Form dest = new Form())
            using (DwmThumbnail thumb = new DwmThumbnail(src.Handle, dest.Handle))
            {
                // Register does not throw without DWM; it leaves the thumbnail unregistered with a
                // zero ID while keeping both handles.
                thumb.Register(dest);
                Assert.False(thumb.HasValidHandle);
                Assert.Equal(IntPtr.Zero, thumb.ID);
                Assert.Equal(src.Handle, thumb.SourceHWnd);
                Assert.Equal(dest.Handle, thumb.TargetHWnd);

                // Each setter below is given a non-default value; the asserts that follow show
                // none is kept while unregistered, with Opacity reading 1.0 and Visible true.
                DwmRect rc = new DwmRect();
                rc.Width = 50;
                rc.Height = 40;
                thumb.SourceRectangle = rc;
                thumb.TargetRectangle = rc;
                thumb.Opacity = 5.0;
                thumb.Visible = false;
                thumb.ClientAreaOnly = true;

                Assert.Equal(0, thumb.SourceRectangle.Width);
                Assert.Equal(0, thumb.TargetRectangle.Height);
                Assert.Equal(1.0, thumb.Opacity);
                Assert.True(thumb.Visible);
                Assert.False(thumb.ClientAreaOnly);
                Assert.Equal(0, thumb.SourceSize.Width);
                Assert.Equal(0, thumb.SourceSize.Height);

                // Unregister on a thumbnail that never got an ID still keeps the target handle.
                thumb.Unregister();
                Assert.Equal(dest.Handle, thumb.TargetHWnd);
            }
        }

        [Fact]
        public void GlassAndEvents_WithoutDwm_AreNoOps()
        {
            using (Form frm = new Form())
            {
                // Enter returns without effect when DWM is absent, unlike the throwing case in the
                // previous test.
                Dwm.Flip3D.Enter();
                Assert.False(Dwm.Composition.Enabled);
                Assert.False(Dwm.Glass[frm].Enabled);
                // The Glass indexer returns the same object for a form on each lookup.
                Assert.Same(Dwm.Glass[frm], Dwm.Glass[frm]);
                // A form's handle gives the form's own events, as DwmThumbnail relies on.
                Assert.Same(Dwm.Events[frm], Dwm.Events[frm.Handle]);

                // cRaised counts MarginsChanged raises; after AddHandlers and a margins change it
                // must still be zero.
                int cRaised = 0;
                Dwm.Events[frm].MarginsChanged += delegate { cRaised++; };
                Dwm.Events[frm].AddHandlers();
                // DragExtendedArea, Margins and Restore are all accepted; afterwards the drag flag
                // reads false and the top margin 0, so nothing was stored.
                Dwm.Glass[frm].DragExtendedArea = true;
                Dwm.Glass[frm].Margins = DwmMargins.EntireWindow;
                Dwm.Glass[frm].Restore();

                Assert.Equal(0, cRaised);
                Assert.False(Dwm.Glass[frm].DragExtendedArea);
                Assert.Equal(0, Dwm.Glass[frm].Margins.TopHeight);
            }
        }

        [Fact]
        public void Colorization_CopyEqualityAndToString()
        {
            // The copy constructor yields an equal but separate object: changing OpaqueBlend on
            // the copy leaves Sky unchanged.
            DwmColorization copy = new DwmColorization(DwmColorization.Sky);
            Assert.True(copy == DwmColorization.Sky);
            Assert.Equal(DwmColorization.Sky, copy);
            copy.OpaqueBlend = true;
            Assert.True(copy != DwmColorization.Sky);
            Assert.False(DwmColorization.Sky.OpaqueBlend);

            // The == operator handles null on either side: null equals null but never a real
            // instance.
            DwmColorization none = null;
            Assert.True(none == null);
            Assert.False(none == copy);
            Assert.False(copy == none);
            Assert.False(copy.Equals("x"));
            // Equality needs both Color and OpaqueBlend to match, shown by 0x2E73BAE5 with and
            // without opaque blend compared against Default.
            Assert.True(new DwmColorization(0x2E73BAE5, false) == DwmColorization.Default);
            Assert.False(new DwmColorization(0x2E73BAE5, true) == DwmColorization.Default);
            // Color.FromArgb with three components sets alpha to 255, so RGB 0x11, 0x22, 0x33
            // yields the same value as 0xFF112233.
            Assert.Equal(new DwmColorization(0xFF112233, false),
                new DwmColorization(System.Drawing.Color.FromArgb(0x11, 0x22, 0x33), false));

            // ToString prints the color as # plus eight uppercase hex digits, alpha first, so 10
            // becomes #0000000A.
            Assert.Equal("{Color = #2E73BAE5, OpaqueBlend = False}", DwmColorization.Default.ToString());
            Assert.Equal("{Color = #0000000A, OpaqueBlend = True}", new DwmColorization(10u, true).ToString());
        }

        [Fact]
        public void Colorization_PresetsAreReadOnly()
        {
            // The eight presets are static instances shared by all callers, so each must refuse
            // writes.
            DwmColorization[] presets =
            {
                DwmColorization.Aero, DwmColorization.Frost, DwmColorization.Smoke, DwmColorization.Seafoam,
                DwmColorization.Heritage, DwmColorization.Sky, DwmColorization.Heart, DwmColorization.Candy
            };
            foreach (DwmColorization preset in presets)
            {
                string before = preset.ToString();
                // Each setter throws InvalidOperationException on a preset; comparing ToString
                // before and after shows the failed writes left no partial change.
                Assert.Throws<InvalidOperationException>(() => preset.Color = 0x01020304);
                Assert.Throws<InvalidOperationException>(() => preset.OpaqueBlend = !preset.OpaqueBlend);
                Assert.Equal(before, preset.ToString());
            }
            // Frost keeps its value after the write attempts in the loop.
            Assert.Equal(0x89FFFFFFu, DwmColorization.Frost.Color);
        }
    }
}
