/*
 * Builds names of the form prefix plus number, picking one past the largest number already used
 * with that prefix in the given list. CreateLayerName and CreateObjectName only choose the prefix,
 * with the object type mapping several types onto a shared prefix, and CreateName does the scan.
 * Gaps in the numbering are not reused.
 */
using System.Collections.Generic;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Util
{
    /// <summary>
    /// 一意な名前を作成するクラスです。
    /// </summary>
    public class UniqueName
    {
        private static string LAYER_NAME = "Layer";
        private static string LABEL_NAME = "Label";
        private static string LINE_NAME = "Line";
        private static string BOX_NAME = "Box";
        private static string CIRCLE_NAME = "Circle";
        private static string ARC_NAME = "Arc";
        private static string POLYGON_NAME = "Polygon";
        private static string PICTURE_NAME = "Picture";
        private static string DATA_FILED_NAME = "Data";
        private static string TEXT_FILED_NAME = "Text";
        private static string QR_FILED_NAME = "QR";
        private static string BARCODE_FILED_NAME = "Barcode";
        private static string IMAGE_FILED_NAME = "ImageField";
        private static string LIST_FILED_NAME = "List";
        private static string OLE_NAME = "Ole";
        private static string PDF_NAME = "Pdf";

        /// <summary>
        /// レイヤの一意な名前を作成する
        /// </summary>
        /// <param name="nameList">現在のレイヤリスト</param>
        /// <returns>一意なレイヤの名前</returns>
        public static string CreateLayerName(List<string> nameList)
        {
            string name;
            name = CreateName(nameList, LAYER_NAME);

            return (name);
        }

        /// <summary>
        /// オブジェクトの一意な名前を作成する
        /// </summary>
        /// <param name="nameList">現在の名前リスト</param>
        /// <param name="objectType">名前を作るオブジェクトのタイプ</param>
        /// <returns>一意なオブジェクトの名前</returns>
        public static string CreateObjectName(List<string> nameList, EmObjectType objectType)
        {
            string name = string.Empty;

            // Several types share one prefix, so they draw from one numbering sequence: Text and
            // Label both give Label, and Data and DataField both give Data, while LabelField maps
            // to Text.
            switch (objectType)
            {
                case EmObjectType.Line:
                    name = LINE_NAME;
                    break;
                case EmObjectType.Circle:
                    name = CIRCLE_NAME;
                    break;
                case EmObjectType.Arc:
                    name = ARC_NAME;
                    break;
                case EmObjectType.Text:
                case EmObjectType.Label:
                    name = LABEL_NAME;
                    break;
                case EmObjectType.LabelField:
                    name = TEXT_FILED_NAME;
                    break;
                case EmObjectType.List:
                    name = LIST_FILED_NAME;
                    break;
                case EmObjectType.Data:
                case EmObjectType.DataField:
                    name = DATA_FILED_NAME;
                    break;
                case EmObjectType.Poly:
                    name = POLYGON_NAME;
                    break;
                case EmObjectType.Image:
                    name = PICTURE_NAME;
                    break;
                case EmObjectType.ImageField:
                    name = IMAGE_FILED_NAME;
                    break;
                case EmObjectType.Barcode:
                case EmObjectType.BarcodeField:
                    name = BARCODE_FILED_NAME;
                    break;
                case EmObjectType.QR:
                case EmObjectType.QRField:
                    name = QR_FILED_NAME;
                    break;
                case EmObjectType.RoundBox:
                case EmObjectType.Box:
                    name = BOX_NAME;
                    break;
                case EmObjectType.Ole:
                    name = OLE_NAME;
                    break;
                case EmObjectType.PDF417:
                case EmObjectType.PDF417Field:
                    name = PDF_NAME;
                    break;
            }
            // Types with no case here leave the name empty, and the method returns an empty string
            // without scanning the list.
            if (name != string.Empty)
            {
                return (CreateName(nameList, name));
            }

            return (string.Empty);
        }

        /// <summary>
        /// 一意な名前を作成する
        /// </summary>
        /// <param name="nameList">現在の名前リスト</param>
        /// <param name="name">作成する名前</param>
        /// <returns>一意な名前</returns>
        public static string CreateName(List<string> nameList, string name)
        {
            // Starting at zero means a list with no matching names yields suffix 1, and negative
            // suffixes such as Box-5 never raise the maximum.
            int maxNumber = 0;

            foreach (string nameTemp in nameList)
            {
                try
                {
                    // The prefix must sit at the very start of the name, and the whole remainder
                    // is parsed as one int, so Box007 counts as 7.
                    if (nameTemp.IndexOf(name) == 0)
                    {
                        string number = nameTemp.Substring(name.Length, nameTemp.Length - name.Length);
                        // A suffix that is empty, non-numeric or too large for int throws here,
                        // and the catch skips that name; a null entry is skipped the same way,
                        // because its IndexOf call throws first.
                        int numberNumber = System.Convert.ToInt32(number);
                        if (maxNumber < numberNumber)
                        {
                            maxNumber = numberNumber;
                        }
                    }
                }
                catch
                {
                    continue;
                }
            }
            // Example: for prefix Box and the list Box1, Box3, Boxer, Layer1, only Box1 and Box3
            // parse, so the maximum is 3 and the result is Box4; the gap at Box2 is left unfilled.
            return (name + ((maxNumber + 1).ToString()));
        }

    }
}
