/*
 * Exercises three library pieces on their own, with no data source: which button kind DBScrollBar
 * reports for a press at each height, how ScrollWndField turns unit-based field specs into pixel
 * rectangles, and what ApplicationFont.CreateFixedPitchFont keeps from a styled font.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using FenviVan;
using Xunit;

namespace FenviVan.Tests
{
    public class LibraryTests
    {
        [Fact]
        public void DBScrollBarRaisesTheKindOfEachButton()
        {
            using (var form = new Form())
            {
                var bar = new DBScrollBar { Size = new Size(17, 200) };
                form.Controls.Add(bar);
                form.Show();
                var kinds = new List<DBScrollBar.ButtonKind>();
                bar.ButtonDown += (s, e) => kinds.Add(e.ButtonKind);
                // Button bands are w tall. y = 1, w+1 and 2w+1 hit the three bands from the top,
                // 100 hits the middle of the 200-pixel bar, and the mirrored values hit the bands
                // from the bottom. y = 250 is below the bar, so eight presses yield seven kinds.
                int w = SystemInformation.VerticalScrollBarWidth;
                foreach (int y in new[] { 1, w + 1, 2 * w + 1, 100, 199 - 2 * w, 199 - w, 199, 250 })
                {
                    // The protected handlers are invoked directly, as a real click would trigger
                    // them; each down-up pair counts as one press.
                    ScrollWndHost.Raise(bar, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, 5, y, 0));
                    ScrollWndHost.Raise(bar, "OnMouseUp", new MouseEventArgs(MouseButtons.Left, 1, 5, y, 0));
                }
                Assert.Equal(new[] {
                    DBScrollBar.ButtonKind.Top, DBScrollBar.ButtonKind.PreviousLine, DBScrollBar.ButtonKind.PreviousPage,
                    DBScrollBar.ButtonKind.Current, DBScrollBar.ButtonKind.NextPage, DBScrollBar.ButtonKind.NetLine,
                    DBScrollBar.ButtonKind.Bottom }, kinds.ToArray());
            }
        }

        [Fact]
        public void ScrollWndFieldPlacesFieldsBesideAndBelowTheirBase()
        {
            // Units here are 10 px wide and 20 px high. Field 1 at x 1 with width 3 becomes (10,
            // 0, 30, 20), and its margins 0.2, 0.1, 0.3 and 0.1 shrink that to the text rectangle
            // (12, 2, 25, 16).
            var fields = new ScrollWndField(10, 20);
            fields.AddDataField("", 1, 0, 3, 1, 0.2, 0.1, 0.3, 0.1, "a", true);     // 1
            fields.AddDataField("H", 0.5, 0, 2, 1, 0, 0, 0, 0, "b", true);           // 2: right of 1
            fields.AddDataField("V1", 0, 0, 4, 2, 0, 0, 0, 0, "c", true);            // 3: below 1
            fields.AddDataField("", 0, 0, 1, 1, 0, 0, 0, 0, "hidden", false);        // 4
            fields.AddDataField("H4", 2, 3, 1, 1, 0, 0, 0, 0, "d", true);            // 5: hidden base, absolute
            fields.AddDataField("V", 0, 1, 1, 1, 0, 0, 0, 0, "e", true);             // 6: below 5, skipping nothing
            fields.AddDataField("H9", 7, 0, 1, 1, 0, 0, 0, 0, "f", true);            // 7: base out of range
            fields.RecalcLayout();
            var d = fields.DataFields;
            Assert.Equal(new Rectangle(10, 0, 30, 20), d[0].FrameRect);
            Assert.Equal(new Rectangle(12, 2, 25, 16), d[0].TextRect);
            Assert.Equal(new Rectangle(45, 0, 20, 20), d[1].FrameRect);
            Assert.Equal(new Rectangle(10, 20, 40, 40), d[2].FrameRect);
            Assert.Equal(new Rectangle(), d[3].FrameRect);
            // The hidden base leaves field 5 placed by its own offsets of 2 and 3 units, giving
            // (20, 60). Field 6 then sits one row below it plus one more unit, so 60 + 20 + 20 =
            // 100.
            Assert.Equal(new Rectangle(20, 60, 10, 20), d[4].FrameRect);
            Assert.Equal(new Rectangle(20, 100, 10, 20), d[5].FrameRect);
            Assert.Equal(new Rectangle(70, 0, 10, 20), d[6].FrameRect);
            // The rightmost edge belongs to field 7: 70 + 10.
            Assert.Equal(80, fields.DataWidth);
            Assert.Equal(0, fields.NameWidth);
        }

        [Fact]
        public void CreateFixedPitchFontKeepsTheSizeAndResetsTheStyle()
        {
            using (var org = new Font("DejaVu Sans", 16f, FontStyle.Bold | FontStyle.Italic | FontStyle.Underline, GraphicsUnit.Pixel))
            using (var font = ApplicationFont.CreateFixedPitchFont(org))
            {
                Assert.Equal(16f, font.Size);
                Assert.Equal(GraphicsUnit.Pixel, font.Unit);
                Assert.Equal(FontStyle.Regular, font.Style);
                Assert.Equal(128, font.GdiCharSet);
            }
        }
    }
}
