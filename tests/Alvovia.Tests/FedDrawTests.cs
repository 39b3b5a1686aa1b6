/*
 * Builds form models in code and checks them in two ways. NewForm creates a font, one page and a
 * base layer, and Place positions objects in pixel units. The drawing tests render the model
 * through the thumbnail path and sample pixels with Ink and GetPixel. The other tests check the
 * model directly: list lookups and owner links, property changes and their change records, cloning
 * and index lookups, copying back, group bounds, polygon resizing and list cell merges. All
 * coordinates go through the PX factor, so assertions can be written in screen pixels.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Xunit;

namespace Alvovia.Tests
{
    /// <summary>
    /// The form/document model, its change records and its GDI drawing (CxCommon areas A, B, E).
    /// GdiDraw draws only for the product's own assemblies, so the drawing tests reach it through
    /// CxCommon's page thumbnail, as a document's thumbnail is made.
    /// </summary>
    public class FedDrawTests
    {
        /// <summary>Internal length unit: 1/1,440,000 inch, so 15,000 units are one pixel at 96 dpi.</summary>
        private const int PX = 15000;

        /// <summary>
        /// Each call returns a fresh model and hands back its only layer so tests can add objects
        /// directly. The 400 × 300 pixel page matches the 400 and 300 passed to Thumbnail.Save, so
        /// pixel coordinates in the assertions land on the same page spots.
        /// </summary>
        private static CxFedObject NewForm(out CxLayer layer)
        {
            CxFedObject fed = new CxFedObject();
            CxFont font = new CxFont();
            font.Name = "IPAGothic";
            fed.FontList.Add(font);
            CxPage page = new CxPage();
            page.PaperWidth = 400 * PX;
            page.PaperLength = 300 * PX;
            fed.PageList.Add(page);
            layer = new CxLayer();
            layer.Name = "base";
            page.LayerList.Add(layer);
            return fed;
        }

        /// <summary>
        /// Scales pixel arguments to internal units before SetRectangle; for example, x 20 becomes
        /// 300,000.
        /// </summary>
        private static T Place<T>(T obj, string name, int x, int y, int w, int h) where T : CxObject
        {
            obj.Name = name;
            obj.SetRectangle(new Rectangle(x * PX, y * PX, w * PX, h * PX));
            return obj;
        }

        /// <summary>
        /// Draws the form's page the way the product makes a document's thumbnail: Thumbnail
        /// creates GdiDraw inside CxCommon (so the usage gate passes) and draws the page onto a
        /// bitmap at 100 %; the PNG it saves is read back.
        /// </summary>
        private static Bitmap Draw(CxFedObject fed)
        {
            fed.PrinterList.Add(new CxPrinter());
            string file = Path.Combine(Path.GetTempPath(), "fed" + Guid.NewGuid().ToString("N") + ".png");
            new Thumbnail().Save(file, new ArrayList { fed }, 400, 300, 100);
            Bitmap bmp;
            using (Bitmap saved = new Bitmap(file)) bmp = new Bitmap(saved);
            File.Delete(file);
            return bmp;
        }

        /// <summary>
        /// Counts pixels in the rectangle [x, x+w) × [y, y+h) whose HSL brightness is below 0.8.
        /// White is 1.0, while black, blue and red (0 and 0.5) all count as ink. GetPixel throws
        /// for points outside the bitmap.
        /// </summary>
        private static int Ink(Bitmap bmp, int x, int y, int w, int h)
        {
            int n = 0;
            for (int i = x; i < x + w; i++)
                for (int j = y; j < y + h; j++)
                    if (bmp.GetPixel(i, j).GetBrightness() < 0.8f) n++;
            return n;
        }

        [Fact]
        public void FormOfTextBoxAndLineIsDrawnWhereEachObjectIs()
        {
            CxLayer layer;
            CxFedObject fed = NewForm(out layer);
            CxLabel text = Place(new CxLabel(), "title", 20, 20, 160, 60);
            text.Text = "BRITE";
            text.ZenFontVert = text.HanFontVert = 3000;
            // Without a border line, any ink in the label's area comes only from the glyphs.
            text.LineStyle = EmLineStyle.None;
            layer.ObjectList.Add(text);
            CxRoundBox box = Place(new CxRoundBox(), "box", 220, 20, 120, 80);
            box.FillPattern = EmFillPattern.Solid;
            box.FillColor = Color.Blue;
            layer.ObjectList.Add(box);
            CxPolygon line = new CxPolygon(EmObjectType.Line);
            // The line runs horizontally at y 200 px; being 3 px wide, it falls inside the 5-pixel
            // band from 198 checked below.
            line.PointArray[0] = new Point(20 * PX, 200 * PX);
            line.PointArray[1] = new Point(380 * PX, 200 * PX);
            line.LineWidth = 3 * PX;
            layer.ObjectList.Add(line);

            Bitmap bmp = Draw(fed);

            Assert.True(Ink(bmp, 20, 20, 160, 60) > 100, "text");
            // (280, 60) is the box's centre: 220 + 120/2 and 20 + 80/2.
            Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(280, 60).ToArgb());
            Assert.True(Ink(bmp, 20, 198, 360, 5) > 300, "line");
            // The band from y 120 to 179 lies below the box, which ends at 100, and above the line
            // at 200, so it must be blank.
            Assert.Equal(0, Ink(bmp, 20, 120, 360, 60));
            // Columns 185 to 214 lie between the label, which ends at 180, and the box, which
            // starts at 220.
            Assert.Equal(0, Ink(bmp, 185, 20, 30, 60));
        }

        [Fact]
        public void CirclesArcsGroupsAndPicturesAreDrawnAtTheirPlaceAndLayerOffset()
        {
            CxLayer layer;
            CxFedObject fed = NewForm(out layer);
            // Every object on this layer is drawn 10 px further right, so each expected point
            // below is the object's position plus 10.
            layer.OffsetX = 10 * PX;
            CxCircle circle = Place(new CxCircle(), "circle", 0, 0, 80, 80);
            circle.FillPattern = EmFillPattern.Solid;
            layer.ObjectList.Add(circle);
            // A pie from 0 to 90 degrees: the lower right quarter on screen.
            CxArc pie = Place(new CxArc(), "pie", 100, 0, 80, 80);
            pie.ArcType = EmArcType.Pie;
            pie.EndAngle = 0;
            pie.StartAngle = 9000;
            pie.FillPattern = EmFillPattern.Solid;
            layer.ObjectList.Add(pie);
            CxGroup group = new CxGroup();
            CxPolygon triangle = new CxPolygon();
            triangle.AddPoint(new Point(200 * PX, 0));
            triangle.AddPoint(new Point(280 * PX, 0));
            triangle.AddPoint(new Point(200 * PX, 80 * PX));
            triangle.FillPattern = EmFillPattern.Solid;
            group.ObjectList.Add(triangle);
            layer.ObjectList.Add(group);
            string file = Path.Combine(Path.GetTempPath(), "fed" + Guid.NewGuid().ToString("N") + ".png");
            // A 4 × 4 solid red PNG serves as the picture source; it is deleted only after Draw
            // has read it.
            using (Bitmap red = new Bitmap(4, 4))
            {
                using (Graphics g = Graphics.FromImage(red)) g.Clear(Color.Red);
                red.Save(file, ImageFormat.Png);
            }
            CxImage picture = Place(new CxImage(), "picture", 300, 0, 60, 60);
            picture.FileName = file;
            layer.ObjectList.Add(picture);

            Bitmap bmp = Draw(fed);
            File.Delete(file);

            // The circle spans 10 to 90 after the offset, so (50, 40) is its centre. The solid
            // fill is expected to be black, as no fill colour is set.
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(50, 40).ToArgb());
            // The top-left corner square lies outside the circle's curve.
            Assert.Equal(0, Ink(bmp, 10, 0, 8, 8));
            // The pie spans 110 to 190 with its centre at (150, 40). (165, 55) lies below and to
            // the right of that centre, where the pie should be filled.
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(165, 55).ToArgb());
            // The upper-left quarter around (125, 20) must stay empty.
            Assert.Equal(0, Ink(bmp, 115, 10, 20, 20));
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(215, 10).ToArgb());
            // After the offset, the triangle's edge at y 60 is at x 210 + 80 − 60 = 230, so 270 to
            // 284 lies outside it.
            Assert.Equal(0, Ink(bmp, 270, 60, 15, 15));
            Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(340, 30).ToArgb());
            // Every object ends by y 80, so the lower two thirds of the page must be blank.
            Assert.Equal(0, Ink(bmp, 0, 100, 400, 200));
        }

        [Fact]
        public void ListsFindByNameAndKeepTheOwnerTheirItemsPointAt()
        {
            CxLayer layer;
            CxFedObject fed = NewForm(out layer);
            CxLayer top = new CxLayer();
            top.Name = "top";
            fed.PageList[0].LayerList.Add(top);
            CxLabel a = new CxLabel(), b = new CxLabel();
            a.Name = "a";
            b.Name = "b";
            layer.ObjectList.Add(a);
            layer.ObjectList.Add(b);

            // Adding to a list sets the item's owner, which is checked here for the page, the
            // layer and the object.
            Assert.Same(fed, fed.PageList[0].FedObject);
            Assert.Same(top, fed.PageList[0].LayerList["top"]);
            Assert.Same(fed.PageList[0], top.Page);
            Assert.Null(fed.PageList[0].LayerList["none"]);
            Assert.Same(b, layer.ObjectList["b"]);
            Assert.Same(layer, b.Layer);
            Assert.Null(layer.ObjectList["none"]);

            // A list with no layer only collects: the objects keep their layer.
            CxObjectList hits = new CxObjectList(null);
            hits.Add(a);
            Assert.Same(layer, a.Layer);

            // Move to front / back through the property change the report engine sends.
            a.ChangeProperty(EmPropertyId.ObjectPositionTop, true);
            Assert.Same(a, layer.ObjectList[1]);
            layer.ChangeProperty(EmPropertyId.LayerPositionTop, true);
            Assert.Same(layer, fed.PageList[0].LayerList[1]);
            // Moving top back to the top again makes base the first layer once more.
            top.ChangeProperty(EmPropertyId.LayerPositionTop, true);
            Assert.Same(top, fed.PageList[0].LayerList[1]);
        }

        [Fact]
        public void PropertyChangeLeavesItsNewValueInTheChangeList()
        {
            CxLabel text = new CxLabel();
            PropChange pc = new PropChange();
            ChangeList list = pc.ChangeList;
            // With a list passed in, each accepted change appends one ChangeData holding the new
            // value.
            Assert.True(text.ChangeProperty(ref list, EmPropertyId.TextText, "motor"));
            Assert.True(text.ChangeProperty(ref list, EmPropertyId.ObjectDirection, EmDirection.UpToDown));
            Assert.Equal("motor", text.Text);
            Assert.Equal(EmDirection.UpToDown, text.Direction);
            Assert.Equal(2, list.Count);
            Assert.Equal(EmPropertyId.TextText, list[0].ChangeId);
            Assert.Equal("motor", list[0].Data);
            // The enum value is recorded as an int, while the text is recorded as the string
            // itself.
            Assert.Equal((int)EmDirection.UpToDown, list[1].Data);

            // Without a list the value still changes and nothing is recorded.
            Assert.True(text.ChangeProperty(EmPropertyId.TextText, "servo"));
            Assert.Equal("servo", text.Text);
            Assert.Equal(2, list.Count);

            // Circle centre and radius changes move the rectangle it is drawn in.
            CxCircle circle = new CxCircle();
            // Centre (100, 50) with radii 30 and 20 gives x 100 − 30 = 70, y 50 − 20 = 30, width
            // 60 and height 40. These values are raw units, not pixels.
            circle.ChangeProperty(EmPropertyId.CircleCenterX, 100L);
            circle.ChangeProperty(EmPropertyId.CircleCenterY, 50L);
            circle.ChangeProperty(EmPropertyId.CircleHankeiX, 30L);
            circle.ChangeProperty(EmPropertyId.CircleHankeiY, 20L);
            Assert.Equal(new Rectangle(70, 30, 60, 40), circle.GetRectangle());

            // The update list finds an object's pending changes and keeps the newest last.
            RenewalData renewal = new RenewalData();
            PropChange other = new PropChange();
            pc.Id = 7;
            other.Id = 8;
            renewal.ObjectsList.Add(pc);
            renewal.ObjectsList.Add(other);
            RenewalDataList objects = (RenewalDataList)renewal.ObjectsList;
            // Find matches on Id and returns null when no entry has that Id.
            Assert.Same(pc, objects.Find(7));
            Assert.Null(objects.Find(9));
            // MoveBottom puts pc at the end of the list, after other.
            objects.MoveBottom(pc);
            Assert.Same(pc, objects[1]);
        }

        [Fact]
        public void IndexAndIdLookupsFindTheOriginalOfAWorkingCopy()
        {
            CxLayer layer;
            CxFedObject org = NewForm(out layer);
            CxLayer second = new CxLayer();
            org.PageList[0].LayerList.Add(second);
            layer.ObjectList.Add(Place(new CxLabel(), "t1", 0, 0, 10, 10));
            second.ObjectList.Add(Place(new CxRoundBox(), "b1", 0, 0, 10, 10));
            CxGroup group = new CxGroup();
            group.ObjectList.Add(Place(new CxLabel(), "g1", 0, 0, 10, 10));
            second.ObjectList.Add(group);
            // Indexes are computed before cloning, so each copy carries the same index as its
            // original.
            org.RecalcObjectIndex();
            CxFedObject work = org.Clone();

            CxObject copy = work.PageList[0].LayerList[1].ObjectList[0];
            CxObject original = (CxObject)org.FindIndexClass(copy.Index);
            Assert.Same(second.ObjectList[0], original);
            // The index also reaches a member inside a group, not only top-level objects.
            Assert.Same(group.ObjectList[0], org.FindIndexClass(((CxGroup)work.PageList[0].LayerList[1].ObjectList[1]).ObjectList[0].Index));
            // The ObjectID is carried by the copy as well, and it leads to the same original.
            Assert.Same(original, org.FindObjectIdClass(copy.ObjectID));
            Assert.Same(group.ObjectList[0], org.FindObjectByName("g1"));
            // An index no object has gives null.
            Assert.Null(org.FindIndexClass(99));
            // The clone has its own page and layers, and their owner links point into the clone,
            // not the original.
            Assert.NotSame(org.PageList[0], work.PageList[0]);
            Assert.Same(work.PageList[0], work.PageList[0].LayerList[1].Page);
            Assert.Same(work.PageList[0].LayerList[1], copy.Layer);
        }

        [Fact]
        public void CopyPutsTheFormBackIntoTheSameInstancesInItsOrder()
        {
            CxLayer layer;
            CxFedObject work = NewForm(out layer);
            CxLayer top = new CxLayer();
            work.PageList[0].LayerList.Add(top);
            CxLabel text = new CxLabel();
            text.Text = "form";
            layer.ObjectList.Add(text);
            // The clone is taken before the text and layer order change, so it holds the form
            // state.
            CxFedObject org = work.Clone();

            text.ChangeProperty(EmPropertyId.TextText, "page 1");
            layer.ChangeProperty(EmPropertyId.LayerPositionTop, true);
            // Copy writes the form state back into work's existing instances. That puts base at
            // index 0 again and restores the text, while keeping every object reference and owner
            // link.
            work.Copy(org);

            Assert.Same(layer, work.PageList[0].LayerList[0]);
            Assert.Same(top, work.PageList[0].LayerList[1]);
            Assert.Same(text, layer.ObjectList[0]);
            Assert.Equal("form", text.Text);
            Assert.Same(work.PageList[0], layer.Page);
        }

        [Fact]
        public void GroupBoundsTakeInAMemberLeftOfAndAboveTheFirst()
        {
            CxGroup group = new CxGroup();
            group.ObjectList.Add(Place(new CxRoundBox(), "right", 100, 100, 50, 50));
            group.ObjectList.Add(Place(new CxRoundBox(), "left", 20, 40, 30, 30));

            // The bounds run from the left box's corner (20, 40) to the right box's far corner
            // (150, 150): width 130, height 110.
            Assert.Equal(new Rectangle(20 * PX, 40 * PX, 130 * PX, 110 * PX), group.GetRectangle());
        }

        [Fact]
        public void VerticalPolygonLineKeepsItsXWhenResized()
        {
            CxPolygon line = new CxPolygon();
            line.AddPoint(new Point(100 * PX, 20 * PX));
            line.AddPoint(new Point(100 * PX, 80 * PX));

            // A zero-width rectangle at x 120 moves the vertical line from 100 to 120 and
            // stretches it from 60 to 120 px high; its rectangle must keep width 0.
            line.SetRectangle(new Rectangle(120 * PX, 20 * PX, 0, 120 * PX));

            Assert.Equal(new Rectangle(120 * PX, 20 * PX, 0, 120 * PX), line.GetRectangle());
        }

        [Fact]
        public void MergeFromTheOriginOfAMergeReplacesThatMerge()
        {
            CxList list = new CxList();
            list.Columns = 3;
            list.Rows = 2;
            for (short i = 0; i < 6; i++)
            {
                // i % 3 gives the column and i / 3 the row, so the six cells fill row by row.
                list.AddData((short)(i % 3), (short)(i / 3), new CxDataField());
            }
            // An earlier merge anchored at the same origin cell 0, 0, which the change below must
            // replace.
            list.SetMergeCell(0, 0, 2, 1);

            // The change a list field's merge sends: start column and row, end column and row.
            list.ChangeProperty(EmPropertyId.ListMergeCell, "0:0:1:0");

            CxData origin = list.GetCellData(0, 0);
            Assert.Equal(1, origin.MergeColumn);
            Assert.Equal(0, origin.MergeRow);
            // A covered cell points to its merge's origin cell.
            Assert.Same(origin, list.GetCellData(1, 0).MergeObj);
            // Cell 2, 1 no longer points to any origin, which shows the earlier merge is gone
            // rather than combined with the new one.
            Assert.Null(list.GetCellData(2, 1).MergeObj);
        }
    }
}
