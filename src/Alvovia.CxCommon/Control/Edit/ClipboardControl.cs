/*
 * Moves document objects between the program and the Windows clipboard. Public Copy clones each
 * object, optionally shifts the clone, and passes the list to the private Copy. That method
 * serializes the list into a byte array under the "CoReportsDocEdit" format and also publishes the
 * text of CxText objects as plain text. Past reads that byte array back into objects attached to a
 * given layer, and CanPast tests for the same format name, so the name must stay identical in all
 * three places.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Alvovia.CxCommon.Control;
using System.Windows.Forms;
using System.IO;
using System.Drawing;
using Alvovia.CxCommon.CoReportsFile.Binary.Writer;
using Alvovia.CxCommon.CoReportsFile.Binary.Reader;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Control.Edit
{
    /// <summary>描述某控件中的一组文档对象的控件。</summary>
    public class ClipboardControl
    {

        #region Private Methods

        /// <summary>
        /// Serializes the whole list with WriteForm into a memory stream, then stores the resulting
        /// bytes as the custom clipboard format.
        /// </summary>
        private void Copy(CxObjectList objectList)
        {
            DataObject dataObject = new DataObject();

            MemoryStream dataStream = new MemoryStream();
            BinaryWriter bWriter = new BinaryWriter(dataStream);
            WriteForm cw = new WriteForm(bWriter, true);
            cw.ObjectListWrite(objectList);

            dataStream.Position = 0;
            byte[] dataBuffer = dataStream.ToArray();
            bWriter.Close();
            dataStream.Dispose();

            dataObject.SetData("CoReportsDocEdit", dataBuffer);

            // Joins the Text of every CxText in list order, one per line, so other programs can
            // paste plain text; other object kinds add nothing.
            StringBuilder sb = new StringBuilder();
            foreach (CxObject xo in objectList)
            {
                if (xo is CxText)
                {
                    if (sb.Length > 0)
                    {
                        sb.Append(Environment.NewLine);
                    }
                    sb.Append((xo as CxText).Text);
                }
            }
            // Plain text is only offered when at least one CxText contributed characters.
            if (sb.Length > 0)
            {
                dataObject.SetText(sb.ToString());
            }

            // Passing true asks Windows to keep the data on the clipboard after this process
            // exits.
            Clipboard.SetDataObject(dataObject, true);
        }

        #endregion

        #region Public Methods

        /// <summary>从剪贴板读取对象列表。</summary>
        /// <param name="layer">图层对象列表集合。</param>
        public List<CxObject> Past(CxLayer layer)
        {
            IDataObject ido = Clipboard.GetDataObject();

            // When the custom format is absent the method returns null, not an empty list, so
            // callers must check for null.
            if (ido.GetDataPresent("CoReportsDocEdit"))
            {
                byte[] dataBuffer = (byte[])ido.GetData("CoReportsDocEdit");
                // The temporary list is bound to the target layer so ReadForm can rebuild the
                // objects in that layer's context.
                CxObjectList co = new CxObjectList(layer);
                MemoryStream dataStream = new MemoryStream();
                dataStream.Write(dataBuffer, 0, dataBuffer.Length);
                dataStream.Position = 0;
                BinaryReader bReader = new BinaryReader(dataStream);
                ReadForm cr = new ReadForm();
                cr.SetBinaryReader(bReader);
                cr.ObjectListRead(co);
                bReader.Close();
                dataStream.Dispose();

                List<CxObject> objectList = new List<CxObject>();
                foreach (CxObject xo in co)
                {
                    objectList.Add(xo);
                }
                co.Clear();

                return objectList;
            }
            return null;
        }

        /// <summary>获得一个值， 指示剪贴板中是否有可以粘帖的内容。</summary>
        public bool CanPast
        {
            get
            {
                return Clipboard.ContainsData("CoReportsDocEdit");
            }
        }

        /// <summary>拷贝对象列表到剪切板。</summary>
        /// <param name="objectList">要拷贝的对象列表。</param>
        /// <param name="offset">为消除剪切边界偏移量.</param>
        public void Copy(List<CxObject> objectList, Point offset)
        {
            CxObjectList ol = new CxObjectList(null);
            ClipboardControl cpCtrl = new ClipboardControl();
            foreach (CxObject xo in objectList)
            {
                // Cloning keeps the caller's objects unchanged when the offset is applied.
                CxObject txo = (CxObject)xo.Clone();
                // Point.Empty is (0,0), so a zero offset skips the Offset call entirely.
                if (offset != Point.Empty)
                {
                    txo.Offset(offset);
                }
                ol.Add(txo);
            }
            Copy(ol);
            // The objects are already serialized into bytes, so the temporary list can be disposed
            // right away.
            ol.Dispose();
        }


        #endregion


    }
}
