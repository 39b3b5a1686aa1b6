''' <summary>
''' Holds module-wide constants shared by the forms and controls: background colours for normal,
''' error and disabled input, the menu layout file names, the document file name, English date
''' formats and Windows code page numbers per language. The colours are Public fields rather than
''' Const because Visual Basic cannot declare a Color structure as Const.
''' </summary>
Module Constants


#Region "[定数]"

    Public CST_COLOR_NORMAL As System.Drawing.Color = System.Drawing.SystemColors.Window
    ''' <summary>
    ''' Used by ctlComboBox.ChangeBackColor when an enabled control has a non-empty error
    ''' description.
    ''' </summary>
    Public CST_COLOR_ERROR As System.Drawing.Color = Drawing.Color.FromArgb(255, 255, 128)
    Public CST_COLOR_ERRORFOCUS As System.Drawing.Color = Drawing.Color.FromArgb(255, 192, 192)
    Public CST_COLOR_UNENABLE As System.Drawing.Color = System.Drawing.Color.Silver

    '■メニューのファイル名
    Public Const CST_FORM1_FILENM As String = "Form1.cfx"             'サーボもーたメニュー
    Public Const CST_FORM2_FILENM As String = "Form2.cfx"             '回転型ステッピングメニュー
    Public Const CST_FORM3_02_FILENM As String = "Form3_02.cfx"       '直交型ステッピング（共通）
    Public Const CST_FORM3_03_FILENM As String = "Form3_03.cfx"       '直交型ステッピング（回転/共通）
    Public Const CST_FORM3_04_FILENM As String = "Form3_04.cfx"       'ロボットマニピュレータ
    Public Const CST_FORM3_05_FILENM As String = "Form3_05.cfx"       'オープンループ制御
    Public Const CST_FORM3_06_FILENM As String = "Form3_06.cfx"       '閉ループ制御
    Public Const CST_FORM3_07_FILENM As String = "Form3_07.cfx"       '外形図のみ(回転/直交)
    Public Const CST_FORM3_08_FILENM As String = "Form3_08.cfx" '絶対型縦型ステッピング
    Public Const CST_FORM3_09_FILENM As String = "Form3_09.cfx" '絶対型横型ステッピング
    '■cnドキュメントのファイル名()
    Public Const CST_DOCNM_FORM As String = "CnDoc.rsi"
    '■初期日付の書式()
    Public Const CST_DateFormatStyle1_ENG As String = "MM/dd/yyyy"
    Public Const CST_DateFormatStyle2_ENG As String = "MM/dd/yyyy"

    ''' <summary>
    ''' Standard Windows code page numbers, e.g. 932 Shift-JIS, 950 and 936 for the two Chinese
    ''' scripts, 949 Korean; English uses 65001, which is UTF-8.
    ''' </summary>
    Public Const CST_ENCODING_Japanese As Integer = 932
    Public Const CST_ENCODING_Hantai As Integer = 950
    Public Const CST_ENCODING_Kantai As Integer = 936
    Public Const CST_ENCODING_English As Integer = 65001
    Public Const CST_ENCODING_Korean As Integer = 949

#End Region

End Module
