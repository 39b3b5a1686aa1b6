/*
 * Round-trip tests for the binary form format. A form model is built in memory, serialized by
 * WriteForm into a byte array, saved into a per-test temporary folder and parsed back through
 * FormIO.Read. The constructor creates that folder and Dispose deletes it, and xUnit makes a new
 * instance for each test, so no test sees another test's files. NewForm and Named build the model
 * that both tests serialize. One test checks that reading the bytes and writing them again
 * reproduces them exactly. The other damages single bytes and expects FormIO to refuse the file
 * with the document-file error text.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.CoReportsFile.Binary.Writer;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Xunit;

namespace Alvovia.Tests
{
    /// <summary>
    /// Binary form files: WriteForm writes them, FormIO (as CnDraw opens forms) reads them back
    /// through ReadForm.
    /// </summary>
    public class FormFileTests : IDisposable
    {
        /// <summary>
        /// A GUID formatted with "N" gives 32 hex digits without hyphens, so each instance gets a
        /// distinct folder under the temp path.
        /// </summary>
        private readonly string dir;

        public FormFileTests()
        {
            dir = Path.Combine(Path.GetTempPath(), "form-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
        }

        public void Dispose()
        {
            // The recursive delete removes every form and image file the test wrote into the
            // folder.
            Directory.Delete(dir, true);
        }

        /// <summary>
        /// Serializes the whole form with FedObjectWrite into memory and returns the bytes; being
        /// static, it needs no test folder.
        /// </summary>
        internal static byte[] Write(CxFedObject fed)
        {
            using (MemoryStream stream = new MemoryStream())
            using (BinaryWriter writer = new BinaryWriter(stream))
            {
                new WriteForm(writer, false).FedObjectWrite(fed);
                // Flush comes before ToArray so that any bytes still buffered by the writer are in
                // the stream when it is copied.
                writer.Flush();
                return stream.ToArray();
            }
        }

        private CxFedObject Read(byte[] bytes)
        {
            // FormIO.Read takes a path, so the bytes go through a real file; a fresh name per call
            // keeps repeated reads in one test from sharing a file.
            string file = Path.Combine(dir, Guid.NewGuid().ToString("N") + ".cfx");
            File.WriteAllBytes(file, bytes);
            return new FormIO().Read(file, dir);
        }

        /// <summary>A form of one page and one layer; the objects go on the layer.</summary>
        internal static CxFedObject NewForm(string dir, params CxObject[] objects)
        {
            // The page sizes give A4 if read in the 1/1000 twip the PDF tests use: 11906000 / 1000
            // / 1440 ≈ 8.27 in ≈ 210 mm wide.
            CxFedObject fed = new CxFedObject(dir);
            fed.Header.Name = "帳票";
            // CreateTime is stored as the string DateTime.ToString produces under the current
            // culture, from a fixed time rather than the clock.
            fed.Header.CreateTime = new DateTime(2020, 1, 2, 3, 4, 5).ToString();
            CxPage page = new CxPage();
            page.PaperWidth = 11906000;
            page.PaperLength = 16838000;
            page.Orientation = EmOrientation.Horizontal;
            fed.PageList.Add(page);
            CxLayer layer = new CxLayer();
            layer.Name = "L";
            page.LayerList.Add(layer);
            foreach (CxObject obj in objects)
            {
                layer.ObjectList.Add(obj);
            }
            return fed;
        }

        /// <summary>
        /// Gives every object the same geometry (start 1000, 2000; size 3000 × 400), so only the
        /// type-specific fields differ; returning the same instance lets callers set those fields
        /// next.
        /// </summary>
        private static T Named<T>(T obj, string name) where T : CxObject
        {
            obj.Name = name;
            obj.StartX = 1000;
            obj.StartY = 2000;
            obj.Width = 3000;
            obj.Height = 400;
            return obj;
        }

        [Fact]
        public void FormReadByReadFormAndWrittenAgainGivesTheSameBytes()
        {
            // Objects of many kinds, each with non-default fields, so a field that the reader
            // drops or the writer encodes differently changes the second byte array.
            CxLabel label = Named(new CxLabel(), "Label");
            label.Text = "ラベル";
            label.Bold = true;
            label.Angle = EmAngle.Angle90;
            label.Annotation = true;
            CxLabelField field = Named(new CxLabelField(), "Field");
            field.DummyData = "見本";
            field.FieldNo = 3;
            CxDataField data = Named(new CxDataField(), "Data");
            data.Format = "#,##0";
            data.CommaFlag = true;
            CxList list = Named(new CxList(), "List");
            list.Columns = 2;
            list.Rows = 2;
            // The pair (i % 2, i / 2) runs (0,0), (1,0), (0,1), (1,1) as i goes 0 to 3, so each of
            // the four positions of the 2 × 2 list gets one cell.
            for (short i = 0; i < 4; i++)
            {
                list.AddData((short)(i % 2), (short)(i / 2), Named(new CxDataField(), "Cell"));
            }
            list.SetMergeCell(0, 0, 1, 0);
            CxPolygon line = Named(new CxPolygon(EmObjectType.Line), "Line");
            line.PointArray[1] = new Point(5000, 6000);
            line.EndArrowStyle = EmArrowType.Arrow;
            CxRoundBox box = Named(new CxRoundBox(), "Box");
            box.RoundSize = 50;
            box.FillColor = Color.Red;
            CxCircle circle = Named(new CxCircle(), "Circle");
            circle.HankeiX = 70;
            circle.HankeiY = 30;
            CxArc arc = Named(new CxArc(), "Arc");
            arc.HankeiX = 40;
            arc.EndAngle = 120;
            CxPolygon polygon = Named(new CxPolygon(), "Polygon");
            polygon.AddPoint(new Point(1, 2));
            polygon.AddPoint(new Point(30, 40));
            // The embedded image's data comes from a three-byte file in the test folder; DataSize
            // is set to that length.
            string imageFile = Path.Combine(dir, "image.bin");
            File.WriteAllBytes(imageFile, new byte[] { 1, 2, 3 });
            CxImageField image = Named(new CxImageField(), "Image");
            image.FileName = "image.png";
            image.Embed = true;
            image.TempFile = imageFile;
            image.DataSize = 3;
            CxBarcodeField barcode = Named(new CxBarcodeField(), "Barcode");
            // InputDataLength and AdjustCount are set to the lengths of the arrays they go with.
            barcode.InputData = new byte[] { 0x31, 0x32 };
            barcode.InputDataLength = 2;
            barcode.AdjustCount = 2;
            barcode.AdjustData = new long[] { 7, 8 };
            CxQRField qr = Named(new CxQRField(), "QR");
            qr.InputData = new byte[] { 0x41 };
            qr.InputDataLength = 1;
            qr.ChildList = new ArrayList { "子" };
            CxGroup group = Named(new CxGroup(), "Group");
            group.ObjectList.Add(Named(new CxLabel(), "InGroup"));

            CxFedObject form = NewForm(dir, label, field, data, list, line, box, circle, arc, polygon, image, barcode, qr, group);
            // The font and the layer background colour are added after the objects, so they too
            // are part of the bytes compared.
            form.FontList.Add(new CxFont { Name = "IPAGothic", FontNo = 2, PitchAndFamily = 49 });
            form.PageList[0].LayerList[0].BackColor = Color.Blue;

            byte[] written = Write(form);
            // Comparing bytes rather than properties catches any field lost or changed on either
            // the read or the write side.
            Assert.Equal(written, Write(Read(written)));
        }

        [Fact]
        public void FormWithAnotherIdentifierOrABadRecordSizeIsRefused()
        {
            byte[] written = Write(NewForm(dir, Named(new CxLabel(), "Label")));
            byte[] otherIdentifier = (byte[])written.Clone();
            // The record after the identifier starts at offset 4 + 2 × 14 = 32, so byte 5 lies
            // inside the identifier and incrementing it changes the identifier.
            otherIdentifier[5]++;
            // The form information record follows the identifier (4 + 2 x 14 bytes); a size of 1
            // is shorter than what the record holds.
            byte[] badSize = (byte[])written.Clone();
            // Offsets 32 to 35 are the four bytes right after the 32-byte identifier, where the
            // record's size is stored.
            badSize[32] = badSize[33] = badSize[34] = 0;
            badSize[35] = 1;

            // The expected text comes from StringTable under the DocumentFileError key, so the
            // assertion does not hard-code the wording.
            string message = new StringTable().GetString("Alvovia.CxCommon.DocumentFileError");
            foreach (byte[] damaged in new[] { otherIdentifier, badSize })
            {
                // Assert.Throws<Exception> requires exactly that type, not a subclass, so a
                // different exception escaping from the reader fails the test.
                Assert.Equal(message, Assert.Throws<Exception>(() => Read(damaged)).Message);
            }
        }
    }
}
