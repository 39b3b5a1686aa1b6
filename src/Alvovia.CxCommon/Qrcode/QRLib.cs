/*
 * Prepares QR symbols that belong to a parent and its linked children for output. SetChildInfo
 * cuts the parent's input into consecutive slices, one per symbol and sized by that symbol's
 * capacity, while SetChildInfoOneByOne gives each symbol its own input. Both then number the
 * symbols that received data with DivideSeq and DivideCount. SetQRStructData copies one symbol's
 * settings, data and parity into the output structures, and CheckDivideData and CheckOneByOneData
 * rebuild the same slices on clones and ask QROut.CheckData whether each one fits. Children are
 * found through the string keys in ChildList, looked up in the parent layer's ObjectList.
 */
using System;

using Alvovia.CxCommon.Qrcode;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
    /// <summary>
    /// QRコードの操作を行うクラス
    /// </summary>
    class QRLib
    {

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public QRLib()
        {
        }

        /// <summary>
        /// 子のQRに紐付けるデータを親のデータから設定する
        /// （1つあたりの情報量が多いため、複数に分割するコンボ対応）
        /// </summary>
        /// <param name="parent">親</param>
        public void SetChildInfo(CxQR parent)
        {
            string key;
            CxQR child;
            // 親QRのデータを変数にセット（こうしないと、バイナリデータが書き換わる？）
            byte[] parentData;
            // A file-name input is read from the file; when nothing can be read, the parent and
            // every child end up with empty fixed data.
            if (parent.InputDataType == EmDataType.FileName)
            {
                parentData = parent.GetDataFromFile();
                if (parentData == null)
                {
                    parentData = new byte[0];
                }
            }
            else
            {
                if (parent.InputData == null)
                {
                    parentData = new byte[0];
                }
                else
                {
                    // Works on a copy, so the FixedData slices never share the parent's InputData
                    // array.
                    parentData = new byte[parent.InputData.Length];
                    Array.Copy(parent.InputData, 0, parentData, 0, parent.InputData.Length);
                }
            }

            parent.FixedData = null;
            parent.FixedDataLength = 0;
            int inputDataLength = parentData.Length;
            int dataStartPos = 0;
            CxObjectList divList = new CxObjectList(parent.Layer);

            // 親QRのデータ分のデータを設定
            int copySize = 0;
            // QRに設定するデータ長を設定
            if (parent.DummyInput == true)
            {
                // A symbol's capacity is DummyLength when DummyInput is set, otherwise the length
                // of DummyData; the slice is the smaller of that and the bytes still left.
                copySize = ((parent.DummyLength < inputDataLength) ? parent.DummyLength : inputDataLength);
            }
            else
            {
                copySize = ((parent.DummyData.Length < inputDataLength) ? parent.DummyData.Length : inputDataLength);
            }

            // The parent is added to divList even when copySize is 0, but its FixedDataLength is
            // then 0, so no child receives data.
            parent.FixedData = new byte[copySize];
            if (parent.FixedData != null)
            {
                Array.Copy(parentData, parent.FixedData, copySize);
                parent.FixedDataLength = copySize;
                divList.Add(parent);
            }
            else
            {
                parent.FixedDataLength = 0;
                parent.DivideCount = 0;
                parent.DivideSeq = 0;
            }
            // Example: 100 input bytes with capacities of 40 for the parent and for each of two
            // children give slices 0-39, 40-79 and 80-99, so the last child holds 20 bytes.
            dataStartPos = dataStartPos + copySize;
            inputDataLength = inputDataLength - copySize;

            // 子QRのデータを設定
            for (int i = 0; i < parent.ChildList.Count; i++)
            {
                key = (string)parent.ChildList[i];
                child = (CxQR)parent.Layer.ObjectList[key];
                // Once the input runs out, the remaining children get no data and stay out of
                // divList; only their data fields are cleared, so their DivideCount and DivideSeq
                // keep earlier values.
                if ((parent.FixedDataLength > 0) && (inputDataLength > 0))
                {
                    if (child.DummyInput == true)
                    {
                        copySize = ((child.DummyLength < inputDataLength) ? child.DummyLength : inputDataLength);
                    }
                    else
                    {
                        copySize = ((child.DummyData.Length < inputDataLength) ? child.DummyData.Length : inputDataLength);
                    }

                    child.FixedData = null;
                    child.FixedData = new byte[copySize];
                    if (child.FixedData != null)
                    {
                        Array.Copy(parentData, dataStartPos, child.FixedData, 0, copySize);
                        child.FixedDataLength = copySize;
                        divList.Add(child);
                    }
                    else
                    {
                        child.FixedDataLength = 0;
                        child.DivideCount = 0;
                        child.DivideSeq = 0;
                    }
                    dataStartPos = dataStartPos + copySize;
                    inputDataLength = inputDataLength - copySize;
                }
                else
                {
                    child.FixedData = null;
                    child.FixedDataLength = 0;
                }
            }

            // Numbering follows the order the symbols were added: the parent first, then the
            // children in ChildList order. In the 100-byte example all three get DivideCount 3 and
            // DivideSeq 1, 2 and 3.
            for (int i = 0; i < divList.Count; i++)
            {
                ((CxQR)divList[i]).DivideCount = divList.Count;
                ((CxQR)divList[i]).DivideSeq = i + 1;
            }
        }


        /// <summary>
        /// 子のQRに紐付けるデータを紐付いている順で設定する
        /// （グラフバーや項目バー対応、QR分割用ではない）
        /// </summary>
        /// <param name="parent">親</param>
        public void SetChildInfoOneByOne(CxQR parent)
        {
            string key;
            CxQR child;

            CxObjectList divList = new CxObjectList(parent.Layer);

            // The parent is numbered only when InputData is non-null and InputDataLength is
            // positive, for both input types. DivideCount stays 0 until the final loop.
            if ((parent.InputData != null)
                && (parent.InputDataLength > 0))
            {
                if (parent.InputDataType == EmDataType.FileName)
                {
                    parent.FixedDataLength = 0;
                    parent.FixedData = parent.GetDataFromFile();
                    if (parent.FixedData != null)
                    {
                        parent.FixedDataLength = parent.FixedData.Length;
                    }
                }
                else
                {
                    parent.FixedData = null;
                    parent.FixedDataLength = parent.InputDataLength;
                    parent.FixedData = new byte[parent.InputData.LongLength];
                    Array.Copy(parent.InputData, 0, parent.FixedData, 0, parent.InputData.LongLength);
                }
                parent.DivideCount = 0;
                parent.DivideSeq = 1;
                divList.Add(parent);
            }
            else
            {
                parent.DivideCount = 0;
                parent.DivideSeq = 0;
            }

            // Numbering starts at 2 because the parent takes 1. A child is numbered only if it
            // ends up with data, so the numbers have no gaps. Example: a parent with data, an
            // empty first child and a second child with data give DivideSeq 1 and 2 and
            // DivideCount 2.
            int seq = 2;
            // 子QRのデータを設定
            for (int i = 0; i < parent.ChildList.Count; i++)
            {
                key = (string)parent.ChildList[i];
                child = (CxQR)parent.Layer.ObjectList[key];
                if (parent.FixedDataLength > 0)
                {
                    if (child.InputDataType == EmDataType.FileName)
                    {
                        child.FixedDataLength = 0;
                        child.FixedData = child.GetDataFromFile();
                        if (child.FixedData != null)
                        {
                            child.FixedDataLength = child.FixedData.Length;
                        }
                    }
                    else
                    {
                        child.FixedDataLength = child.InputDataLength;
                        if (child.InputData != null)
                        {
                            child.FixedData = new byte[child.InputData.LongLength];
                            Array.Copy(child.InputData, 0, child.FixedData, 0, child.InputData.LongLength);
                        }
                    }
                    if (child.FixedDataLength > 0)
                    {
                        child.DivideCount = 0;
                        child.DivideSeq = seq++;
                        divList.Add(child);
                    }
                }
                else
                {
                    child.FixedDataLength = 0;
                    child.DivideCount = 0;
                    child.DivideSeq = 0;
                }
            }

            // Every numbered symbol gets the same DivideCount, which is the number of symbols that
            // received data.
            seq = divList.Count;
            for (int i = 0; i < seq; i++)
            {
                ((CxQR)divList[i]).DivideCount = seq;
            }
        }


        /// <summary>
        /// QRの設定内容を出力用の構造体に設定する
        /// </summary>
        /// <param name="qr">QR</param>
        /// <param name="qrStruct">QRデータ構造体</param>
        /// <param name="qrDrawStruct">QR描画構造体</param>
        public void SetQRStructData(CxQR qr, ref QRStruct qrStruct, ref QRDrawStruct qrDrawStruct)
        {
            // Copies settings field by field; size and reserved start at 0, and parity is filled
            // in at the end of the method.
            qrStruct.model = qr.Model;
            qrStruct.correctLevel = qr.EccLevel;
            qrStruct.mask = qr.Mask;
            qrStruct.version = qr.Version;
            qrStruct.reserved = 0;
            // Divided output is flagged only when DivideCount is positive. Both split methods set
            // a positive count on every symbol they put in their list.
            qrStruct.divide = ((qr.DivideCount > 0) ? true : false);
            qrStruct.divideSeq = qr.DivideSeq;
            qrStruct.divideCount = qr.DivideCount;
            qrStruct.size = 0;
            qrStruct.parity = 0;

            qrDrawStruct.fillColor = qr.BarcodeColor;
            qrDrawStruct.startX = qr.StartX;
            qrDrawStruct.startY = qr.StartY;
            qrDrawStruct.width = qr.Width;
            qrDrawStruct.height = qr.Height;
            qrDrawStruct.calcWidth = 0;
            qrDrawStruct.calcHeight = 0;

            qrDrawStruct.fixedCell = qr.FixedCell;
            qrDrawStruct.cellWidth = qr.CellWidth;
            qrDrawStruct.cellHeight = qr.CellHeight;

            qrDrawStruct.correctWidth = qr.CorrectWidth;
            qrDrawStruct.correctHeight = qr.CorrectHeight;

            qrDrawStruct.adjustType = qr.AdjustType;
            qrDrawStruct.direction = qr.Direction;

            // 縦横比固定がOFFの場合
            if ((!qr.FixedCell) && (qr.DummyCalcSize))
            {
                // Sizes the drawing from placeholder data: QROut.DummyCalcSize is given generated
                // dummy bytes or DummyData. The real data overwrites qrStruct.data and dataLength
                // right after this block, so the block must stay before those assignments.
                if (qr.DummyInput == true)
                {
                    QRMakeDummy dummy = new QRMakeDummy();
                    dummy.Make(qr.DummyDataType, qr.DummyLength);
                    qrStruct.dataLength = dummy.Data.Length;
                    qrStruct.data = dummy.Data;
                }
                else
                {
                    qrStruct.data = CxBar.ChangeByteArray(qr.DummyData);
                    qrStruct.dataLength = qrStruct.data.Length;
                }

                QROut out1 = new QROut();
                out1.DummyCalcSize(ref qrStruct, ref qrDrawStruct);
            }

            // From here the structure carries the symbol's own slice, as set earlier by
            // SetChildInfo or SetChildInfoOneByOne.
            qrStruct.dataLength = qr.FixedDataLength;
            qrStruct.data = qr.FixedData;
            // A symbol belongs to a divided set when it is itself a divided parent or names a
            // parent in ParentQR. Parity then comes from that parent, so every member of the set
            // gets the same value.
            if ((qr.Divide == true) || ((qr.ParentQR.Length) > 0))
            {
                CxQR p;
                if (qr.Divide == true)
                {
                    p = qr;
                }
                else
                {
                    p = (CxQR)qr.Layer.ObjectList[qr.ParentQR];
                }

                // 親QR毎にパリティを計算
                if (p.DataDivide == EmDataDivide.Auto)
                {
                    // With automatic division, parity is taken over the parent's InputData alone.
                    Parity p1 = new Parity(p.InputData, p.InputDataLength);
                    qrStruct.parity = p1.ParityData;
                }
                else
                {
                    // パリティ後のデータ全部を合わせてパリティ計算する場合
                    int workInputDataLength = 0;
                    // Parity covers the parent's input followed by each child's input in ChildList
                    // order. With 10, 5 and 7 bytes, workData has 22 bytes, and the children start
                    // at offsets 10 and 15.
                    workInputDataLength = p.InputDataLength;

                    string key;
                    CxQR child;
                    for (int i = 0; i < p.ChildList.Count; i++)
                    {
                        key = (String)p.ChildList[i];
                        child = (CxQR)p.Layer.ObjectList[key];
                        workInputDataLength = workInputDataLength + child.InputDataLength;
                    }

                    byte[] workData = new byte[workInputDataLength];
                    if (p.InputData != null)
                    {
                        Array.Copy(p.InputData, 0, workData, 0, p.InputData.LongLength);
                    }
                    int workInputDataLengthPos = p.InputDataLength;

                    for (int i = 0; i < p.ChildList.Count; i++)
                    {
                        key = (String)p.ChildList[i];
                        child = (CxQR)p.Layer.ObjectList[key];
                        if (child.InputData != null)
                        {
                            Array.Copy(child.InputData, 0, workData, workInputDataLengthPos, child.InputData.LongLength);
                        }
                        workInputDataLengthPos = workInputDataLengthPos + child.InputDataLength;
                    }

                    Parity p2 = new Parity(workData, workInputDataLength);
                    qrStruct.parity = p2.ParityData;
                }
            }
            else
            {
                // A symbol outside any divided set takes parity over its own fixed data.
                Parity p1 = new Parity(qr.FixedData, qr.FixedDataLength);
                qrStruct.parity = p1.ParityData;
            }
        }

        /// <summary>
        /// Twipsからpixelに変換
        /// </summary>
        /// <param name="twips">twips</param>
        /// <param name="dpi">dpi</param>
        /// <returns>pixel</returns>
        public static long TwipsPixel(long twips, long dpi)
        {
            // The cast truncates toward zero: 1,440,000 twips at 300 dpi give 300 pixels, and
            // 1,439,999 give 299.
            return (long)((double)twips * dpi / 1.44e+6);
        }

        /// <summary>
        /// PixelからTwipsに変換
        /// </summary>
        /// <param name="pixel">pixel</param>
        /// <param name="dpi">dpi</param>
        /// <returns>twips</returns>
        public static long PixelTwips(long pixel, long dpi)
        {
            // Starts from the direct inverse, then steps by one until TwipsPixel gives back pixel
            // exactly. If the steps cross the target from both sides without a match, it returns
            // twips2, the last value that gave more than pixel. After about 50000 steps it returns
            // the current value. For pixel 300 at 300 dpi, the first guess of 1,440,000 already
            // matches.
            long twips = (long)((double)pixel / (double)dpi * 1.44e+6);
            bool lowside = false;
            bool highside = false;
            long sonceloop = 50000; // 最大でも50000回
            long twips2 = 0;
            do
            {
                long x;
                x = TwipsPixel(twips, dpi);
                if (x == pixel) break;
                if (x < pixel)
                {
                    twips++;
                    highside = true;
                }
                else
                {
                    twips2 = twips;
                    twips--;
                    lowside = true;
                }
                if (lowside == true && highside == true)
                {
                    twips = twips2;
                    break;
                }
            } while (--sonceloop >= 0);
            return twips;
        }

        /// <summary>
        /// 分割された親子QRを元に戻して、入力データと一致するか確認する
        /// </summary>
        public bool CheckDivideData(CxQR parent, byte[] byArray, string dataText)
        {
            bool rtn = true;
            // Fixedデータを再作成する処理
            if (parent.InputDataType == EmDataType.FileName)
            {
                // For a file-name input, byArray is replaced with the bytes read from the file,
                // and a failed read gives false.
                if (parent.GetDataByte(ref byArray, "", dataText, System.Text.Encoding.Default) == false)
                {
                    return false;
                }
            }

            // Slices are checked on clones, so the real symbols' fixed data and numbering stay
            // unchanged.
            CxQR parent1 = (CxQR)parent.Clone();
            if (parent1 == null)
            {
                return false;
            }

            // 親QRのデータを変数にセット（こうしないと、バイナリデータが書き換わる？）
            byte[] parentData = byArray;
            int inputDataLength = byArray.Length;
            int dataStartPos = 0;
            try
            {
                // 親QRのデータ分のデータを設定
                int copySize = 0;
                // QRに設定するデータ長を設定
                if (parent1.DummyInput == true)
                {
                    // The slice sizes repeat the capacity rule of SetChildInfo, so the check
                    // matches the output only while both use the same rule.
                    copySize = ((parent1.DummyLength < inputDataLength) ? parent1.DummyLength : inputDataLength);
                }
                else
                {
                    copySize = ((parent1.DummyData.Length < inputDataLength) ? parent1.DummyData.Length : inputDataLength);
                }
                byte[] fixedData = new byte[copySize];
                Buffer.BlockCopy(parentData, dataStartPos, fixedData, 0, copySize);

                // Passing divFlg as false keeps CheckOneByOneData from reloading the file, since
                // fixedData already holds this slice. The first failing slice ends the check with
                // false, and any exception also gives false.
                if (CheckOneByOneData(parent1, fixedData, dataText, false) == false)
                {
                    return false;
                }

                dataStartPos = dataStartPos + copySize;
                inputDataLength = inputDataLength - copySize;

                // 子QRのデータを設定
                for (int i = 0; i < parent1.ChildList.Count; i++)
                {
                    // Children are taken from the original parent's ChildList and layer and are
                    // cloned before checking.
                    string key = (string)parent.ChildList[i];
                    CxQR child = (CxQR)parent.Layer.ObjectList[key];
                    CxQR child1 = (CxQR)child.Clone();
                    if (child1 == null)
                    {
                        return false;
                    }

                    // Children that lie past the end of the data are not checked.
                    if ((parent1.InputDataLength > 0) && (inputDataLength > 0))
                    {
                        if (child1.DummyInput == true)
                        {
                            copySize = ((child1.DummyLength < inputDataLength) ? child1.DummyLength : inputDataLength);
                        }
                        else
                        {
                            copySize = ((child1.DummyData.Length < inputDataLength) ? child1.DummyData.Length : inputDataLength);
                        }
                        fixedData = new byte[copySize];
                        Buffer.BlockCopy(parentData, dataStartPos, fixedData, 0, copySize);

                        if (CheckOneByOneData(child1, fixedData, dataText, false) == false)
                        {
                            return false;
                        }

                        dataStartPos = dataStartPos + copySize;
                        inputDataLength = inputDataLength - copySize;
                    }
                }
            }
            catch
            {
                rtn = false;
            }

            return rtn;
        }


        /// <summary>
        /// 分割されたQRを1つずつ確認し、入力データと一致するか確認する
        /// </summary>
        public bool CheckOneByOneData(CxQR parent, byte[] byArray, string dataText, bool divFlg)
        {
            bool rtn = false;
            if ((divFlg == true) && (parent.InputDataType == EmDataType.FileName))
            {
                // Fixedデータを再作成する処理
                if (parent.GetDataByte(ref byArray, "", dataText, System.Text.Encoding.Default) == false)
                {
                    return false;
                }
            }

            QRStruct QRInfo = new QRStruct();
            QRInfo.model = parent.Model;
            QRInfo.correctLevel = parent.EccLevel;
            QRInfo.mask = parent.Mask;
            QRInfo.version = parent.Version;
            QRInfo.reserved = 0;
            QRInfo.divide = false;
            QRInfo.divideSeq = 0;
            QRInfo.divideCount = 0;
            QRInfo.size = 0;
            QRInfo.dataLength = byArray.Length;
            QRInfo.data = byArray;

            // A member of a divided set is checked as a one-of-one divided symbol, whatever its
            // real count.
            if ((parent.Divide == true) || (parent.ParentQR != ""))
            {
                QRInfo.divide = true;
                QRInfo.divideSeq = 1;
                QRInfo.divideCount = 1;
            }

            QROut out1 = new QROut();
            // Succeeds only when CheckData returns 0; any other return code is reported as false.
            if (out1.CheckData(ref QRInfo) == 0)
            {
                rtn = true;
            }

            return rtn;
        }

    }
}
