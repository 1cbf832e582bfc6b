/*
 * Builds hint forms with BubbleHintManager.PointTo and checks where each form stands and whether
 * it becomes visible. The second test pumps Windows Forms messages to give a disabled controller's
 * hint time to show.
 */
using System.Drawing;
using DevExpress.SolriNex.Core.BubbleHints;
using Xunit;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// Bubble hints: the hint points at the place it is made for, and a controller switched off
    /// by its options page keeps its hints from showing.
    /// </summary>
    public class BubbleHintTests
    {
        [Fact]
        public void TheHintStandsAboveThePointItIsMadeForWithItsTailThere()
        {
            BubbleHintInfo info = new BubbleHintInfo();
            info.Caption = "Caption";
            info.Text = "A bubble hint's text, long enough to wrap within the widest hint.";
            // The text is long enough to wrap, so the width check tests MaxWidth, and this
            // overload leaves the form hidden.
            using (BubbleHintForm form = BubbleHintManager.PointTo(new Point(400, 300), info))
            {
                Assert.Equal(300, form.Bottom);
                Assert.True(form.Left < 400 && 400 < form.Right);
                Assert.True(form.Width <= info.MaxWidth);
                Assert.False(form.Visible);
            }
        }

        [Fact]
        public void AHintOfASwitchedOffControllerIsNotShown()
        {
            BubbleHintController controller = new BubbleHintController();
            controller.Settings.DisplayTime = 1;
            controller.Enabled = false;
            BubbleHintInfo info = new BubbleHintInfo(controller);
            info.Text = "Hidden";
            using (BubbleHintForm form = BubbleHintManager.PointTo(new Point(100, 100), info, true))
            {
                // Thirty rounds of DoEvents with a 10 ms sleep, about 300 ms in all, let timer
                // messages run before visibility is checked.
                for (int i = 0; i < 30; i++)
                {
                    System.Windows.Forms.Application.DoEvents();
                    System.Threading.Thread.Sleep(10);
                }
                Assert.False(form.Visible);
            }
        }
    }
}
