namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
    using System;

    /// <summary>
    /// Represents a Truetype font table.
    /// </summary>
    public class Table
    {
        // Keyword: head, hhea, loca, maxp, cvt, prep, glyf, hmtx, fpgm, name, GSUB, OS/2
        public static string TAG_HEAD = "head";
        public static string TAG_HHEA = "hhea";
        public static string TAG_LOCA = "loca";
        public static string TAG_MAXP = "maxp";
        /// <summary>
        /// The tag is four characters, so the trailing space is part of it.
        /// </summary>
        public static string TAG_CVT_ = "cvt ";
        public static string TAG_PREP = "prep";
        public static string TAG_GLYF = "glyf";
        public static string TAG_HMTX = "hmtx";
        public static string TAG_FPGM = "fpgm";
        public static string TAG_NAME = "name";
        public static string TAG_GSUB = "GSUB";
        public static string TAG_OS2  = "OS/2";

        /// <summary>
        /// Returns a string that represents the current value.
        /// </summary>
        public string toString()
        {
            string check;
            // The checksum and offset are shown as 8 hexadecimal digits and the length as a
            // decimal number right-aligned to 10 places; the whole text is then lowercased.
            check = string.Format("checksm = 0x{0, 8:X8}, off = 0x{1, 8:X8}, len = {2, 10}", this.checkSum, this.offset, this.length);
            return check.ToLower();
        }

        /// <summary>
        /// The sum of all 32 bit words in that table
        /// </summary>
        public long checkSum;

        /// <summary>
        /// The file offset of the entry from the beginning of the file.
        /// </summary>
        public long offset;

        /// <summary>
        /// The length of the table in bytes.
        /// </summary>
        public long length;

        /// <summary>
        /// Contains the keyword.
        /// </summary>
        public string tag;
    }
}
