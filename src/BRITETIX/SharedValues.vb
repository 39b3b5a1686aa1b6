''' <summary>
''' Process-wide state read and written through Shared members: database file, password and
''' connection, status flags, paths, display date formats, the detected OS, message and system
''' master tables, and the UI language. Main fills OSVersion at startup; until then it is WindowsXP.
''' </summary>
Public Class SharedValues

    'MDB ファイルのファイル名
    Public Shared MDBFileName As String
    'MDB ファイルのパスワード
    Public Shared MDBPassword As String
    'エラーログファイル名
    Public Shared ErrorLogPath As String
    'Connecitonデータベースオブジェクト
    Public Shared Connection As System.Data.OleDb.OleDbConnection

    'メニューに戻るのフラグ
    Public Shared BackMenu As Boolean = False

    'エラーハンドリング中かどうかのフラグ
    Public Shared HandleErrored As Boolean = False

    Public Shared ApplicationExiting As Boolean = False

    'Newmainのパスを取得
    Public Shared ApplicationPath As String

    '表示フォーマット()
    Public Shared DateFormatStyle1 As String = "yyyy.MM.dd"
    Public Shared DateFormatStyle2 As String = "yyyy/MM/dd"

    'オペレーティングシステムの種類
    Public Enum OS
        WindowsXP = 1
        WindowsVista = 2
        Windows7 = 3
        Windows8 = 4
        Windows10 = 5
    End Enum

    ''' <summary>
    ''' Also stays WindowsXP when Main's version check matches no case.
    ''' </summary>
    Public Shared OSVersion As OS = OS.WindowsXP


    Public Shared DataFilePath As String    'データファイル
    Public Shared ImageFilePath As String   'イメージのパス全体

    ' ----- < 出力用作業パス > -----
    Public Shared PrintWorkPath As String
    Public Shared SpoolDocName As String

    ' ----- < メッセージマスタ > -----
    Public Shared M_MESSAGE As DataTable

    'システムマスタ
    Public Shared M_SYSTEM As DataTable
    Public Shared SystemTitle As String

    Public Shared ManualPdfFileName As String
    Public Shared ShowOnReadCSV As Boolean = False
    '言語
    Public Enum LANGUAGE
        Japanese = 0
        Chinese_Hantai = 1
        Chinese_Kantai = 2
        English = 3
        Korean = 4
    End Enum
    ''' <summary>
    ''' Japanese by default; the LANGUAGE values are zero-based while the OS values start at 1.
    ''' </summary>
    Public Shared Language_Mode As LANGUAGE = LANGUAGE.Japanese
End Class
