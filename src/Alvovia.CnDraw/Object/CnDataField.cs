/*
 * A data field is a text field whose properties are stored as header values through the inherited
 * GetProperty and ChangeProperty. Setting Text checks the value against the field's Format, and
 * setting ReplaceCharacter needs at most one single-byte character; failures are reported through
 * the CoReports logging helpers. Enum properties are converted between the public Con types and
 * the internal Em types. LineWidth is converted between the form's unit and Twip1000.
 */
using System;
using System.Text;
using Alvovia.CnDraw;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;


namespace Alvovia.CnDraw.Object
{
    /// <summary>
    /// CnDataFieldClass
    /// </summary>
    public class CnDataField : CnTextField
    {

        /// <summary>
        /// Internal constructor, so callers outside the library cannot create data fields directly.
        /// </summary>
        internal CnDataField()
        {
        }

        #region public Attribute

        /// <summary>
        /// Text
        /// </summary>
        public override string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                // Null is rejected before CheckDataFormat calls methods on the string.
                CoReports.NullCheck(value);
                CheckDataFormat(value);
                ChangeProperty(EmPropertyId.TextText, value);
            }
        }

        /// <summary>
        /// Format
        /// </summary>
        public string Format
        {
            get
            {
                return (string)GetProperty(EmPropertyId.DataFormat);
            }
            set
            {
                ChangeProperty(EmPropertyId.DataFormat, value);
            }
        }

        /// <summary>
        /// ReplaceCharacter
        /// </summary>
        public string ReplaceCharacter
        {
            get
            {
                return (string)GetProperty(EmPropertyId.DataReplace);
            }
            set
            {
                CoReports.NullCheck(value);
                // Accepts one character that Encoding.Default encodes in a single byte; an empty
                // string passes both tests.
                if (value.Length > 1 || CheckHanString(value) == false)
                {
                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdReplaceCharacter"));
                }
                ChangeProperty(EmPropertyId.DataReplace, value);
            }
        }

        /// <summary>
        /// Comma
        /// </summary>
        public bool Comma
        {
            get
            {
                return (bool)GetProperty(EmPropertyId.DataCommaFlag);
            }
        }

        /// <summary>
        /// BeforeString
        /// </summary>
        public string BeforeString
        {
            get
            {
                return (string)GetProperty(EmPropertyId.DataBeforeString);
            }
            set
            {
                CoReports.NullCheck(value);
                ChangeProperty(EmPropertyId.DataBeforeString, value);
            }
        }

        /// <summary>
        /// AfterString
        /// </summary>
        public string AfterString
        {
            get
            {
                return (string)GetProperty(EmPropertyId.DataAfterString);
            }
            set
            {
                CoReports.NullCheck(value);
                ChangeProperty(EmPropertyId.DataAfterString, value);
            }
        }

        /// <summary>
        /// NullBlank
        /// </summary>
        public ConNullBlankType NullBlank
        {
            get
            {
                return EnumConv.NullBlankTypeToEnum((EmNullBlankType)GetProperty(EmPropertyId.DataNullBlank));
            }
            set
            {
                // Stores the internal enum value and also passes the public value along.
                ChangeProperty(EmPropertyId.DataNullBlank, EnumConv.EnumToNullBlankType(value), value);
            }
        }

        /// <summary>
        /// Visible
        /// </summary>
        public bool Visible
        {
            get
            {
                return (bool)GetProperty(EmPropertyId.ObjectVisible);
            }
            set
            {
                ChangeProperty(EmPropertyId.ObjectVisible, value);
            }
        }

        /// <summary>
        /// LineColor
        /// </summary>
        public System.Drawing.Color LineColor
        {
            get
            {
                return (System.Drawing.Color)GetProperty(EmPropertyId.BorderLineColor);
            }
            set
            {
                ChangeProperty(EmPropertyId.BorderLineColor, value);
            }
        }

        /// <summary>
        /// LineStyle
        /// </summary>
        public ConLineStyle LineStyle
        {
            get
            {
                return EnumConv.LineStyleToEnum((EmLineStyle)GetProperty(EmPropertyId.BorderLineStyle));
            }
            set
            {
                // Stored as the int of the internal line style, with the public value passed
                // alongside.
                ChangeProperty(EmPropertyId.BorderLineStyle, (int)EnumConv.EnumToLineStyle(value), value);
            }
        }

        /// <summary>
        /// LineWidth
        /// </summary>
        public long LineWidth
        {
            get
            {
                // Stored in Twip1000 and converted to the form's current unit when read.
                return (long)GetProperty(EmPropertyId.BorderLineWidth, this.Unit, EmUnit.Twip1000);
            }
            set
            {
                // The range is checked in the caller's unit before the value is converted to
                // Twip1000 for storage.
                IsValidTwips(value, this.Unit);
                ChangeProperty(EmPropertyId.BorderLineWidth, value, this.Unit, EmUnit.Twip1000);
            }
        }
        #endregion //end public Attribute

        #region private method

        private void CheckDataFormat(string words)
        {
            // Empty text is accepted whatever the format.
            if (words.Equals(string.Empty) == true)
            {
                return;
            }

            string FormatTop;
            // Reading Format would log; the flag is switched off around the read and turned back
            // on only if it was on before.
            if (CoReports.Logger.outLogFlg == true)
            {
                CoReports.Logger.outLogFlg = false;
                FormatTop = this.Format.Substring(0, 1);
                CoReports.Logger.outLogFlg = true;
            }
            else
            {
                FormatTop = this.Format.Substring(0, 1);
            }

            // Only formats starting with 9, Z, B or * need numeric text; any other format accepts
            // any text.
            if (FormatTop.Equals("9") ||
                FormatTop.Equals("Z") ||
                FormatTop.Equals("B") ||
                FormatTop.Equals("*"))
            {

                System.Diagnostics.StackFrame sf;

                sf = new System.Diagnostics.StackTrace(false).GetFrame(1);

                System.Reflection.MethodBase callMB = sf.GetMethod();

                try
                {
                    // Parses with the current culture; text that does not parse, such as "abc", is
                    // reported as InvalIdText, as is an overflow.
                    System.Convert.ToDouble(words);
                }
                catch (System.FormatException)
                {
                    CoReports.WriteLogMethod(2, string.Empty, new CnException("Alvovia.CnDraw.Error.InvalIdText"));
                }
                catch (System.OverflowException)
                {
                    CoReports.WriteLogMethod(2, string.Empty, new CnException("Alvovia.CnDraw.Error.InvalIdText"));
                }

            }
        }

        private bool CheckHanString(string words)
        {
            // Encoding.Default is the system ANSI code page on .NET Framework and UTF-8 on .NET
            // Core, so which characters count as single-byte depends on the runtime.
            Encoding hancode = Encoding.Default;

            // Equal counts mean every character took one byte: "A" gives 1 byte for 1 character,
            // while a character needing two bytes gives 2 for 1 and fails.
            if (hancode.GetByteCount(words) == words.Length)
            {
                return true;
            }
            return false;
        }

        #endregion //end private method

    }
}
