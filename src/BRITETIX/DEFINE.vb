''' <summary>
''' Holds the program-wide state shared by the screens and calculations. This includes the parameter
''' structures passed between screens through the G_OMS1S0x_Param fields, status, colour, menu and
''' motor-kind constants, directory and file settings, master tables, and calculation inputs and
''' results. All fields are public module members, so there is one copy per process that any code
''' can read or overwrite in any order. For example, ReCalcWorkOtherMoment reads
''' G_decPieceWorkInertia and writes G_decPieceWorkInertiaDisp. Array fields declared without bounds
''' stay Nothing until some code ReDims them.
''' </summary>
Module DEFINE
    ''' <summary>
    ''' Row shape of G_Brand: a code string paired with its content text.
    ''' </summary>
    Public Structure G_Mast_Table1
        Dim strKBN As String
        Dim strNaiyou As String
    End Structure
    ''' <summary>
    ''' Row shape of G_Material, G_F0 and G_Efficiency, whose division code is a Single rather than
    ''' a string.
    ''' </summary>
    Public Structure G_Mast_Table3
        Dim sngDivision As Single
        Dim strContents As String
    End Structure
    Public Structure G_JALNOTIA1S01_INTERFACE
        ''' <summary>
        ''' The three arrays have no bounds here, so each must be ReDimmed before use. The index
        ''' range in the comment needs at least 21 elements, matching the 0 To 20 bounds of G_Num,
        ''' G_NumErr and G_ErrCode.
        ''' </summary>
        Public dblNum() As Double     '読み込み数値項目を格納（値は一般小数点で保持）、0～10,20（11～19予備）
        Public NumErr() As Boolean    '数値の妥当性区分 ｢true:妥当でない｣｢false:妥当｣
        Public ErrMsg() As String     '妥当でない場合のエラーﾒｯｾｰｼﾞの並び
    End Structure
    Public Structure G_JALNOTIA1S02_INTERFACE
        ''' <summary>
        ''' intCombo holds String elements and is Nothing until ReDimmed.
        ''' </summary>
        Dim intCombo() As String                               'モーターリスト（デフォルト4）
        Dim strSafe As String                                  '安全率（表示：デフォルト選択）
        Dim strMotorName As String
        Dim strOrgName As String                               '機器名
        Dim strSelRstl As String                               '機器選定結果
        Dim decLoadSafety As Decimal                           '負荷安全率
        Dim decSafety As Decimal                               '安全率
        Dim decMaxSafety As Decimal
        Dim decEffectSafety As Decimal                         '実効値
        Dim decAllowMoment As Decimal                          '許容モーメント
        Dim decRotorInertia As Decimal                         'ロータ慣性モーメント
        Dim decAccelRate As Decimal                            '加速度
        Dim strMountAngle As String                            '取付ベース角度
        Dim decMaxSpeed As Decimal                               '最高速度
        Dim strSeriseName As String                            'シリーズ名称 
        Dim strVoltName As String                              '電圧名称
        Dim strDrvTypeName As String                           '駆動方式名称
        Dim strGiyaName As String                              'ギヤー名称
        Dim strElectBrakeName As String                        '電磁ブレーキ名称
        Dim intCable As Integer                                'ケーブル
        Dim decCableLen As Decimal                             'ケーブル長さ
        Dim blnStSafety As Boolean                             '□ABS: 'ColSafety-TbCAbs,StloopSafety:StloopCAbs
        Dim blnStInertia As Boolean                            '□LB： 'ColInertia-TbCLB-- : InloopCLB
        Dim blnStAcceleration As Boolean                       '□ACCEL StColAcceleration,StloopAcceleration
        Dim blnSvInertia As Boolean                            '負荷軸慣性モーメントオーバー
        Dim blnSvLoadSafety As Boolean                         '負荷安全率オーバー
        Dim blnSvEffectLoadSafety As Boolean                   '実効値定格モーメントオーバー
        Dim blnSvMaxLoadSafety As Boolean                      '瞬時最大トルク定格モーメントオーバー
        Dim blnMaxSpeed As Boolean                             '最高速度オーバー
    End Structure
    Public Structure G_JALNOTIA1S06_INTERFACE
        Public cmdFLG As Boolean                '時計ボタン戻り値
        ''' <summary>
        ''' Single, whereas G_JALNOTIA1S01_INTERFACE.dblNum is Double.
        ''' </summary>
        Public sngNum() As Single                  '読み込み数値項目を格納（値は一般小数点で保持）、0～10,20（11～19予備）
        ''' <summary>
        ''' In VB.NET Long is 64-bit, so assigning these position fields to Integer form coordinates
        ''' is a narrowing conversion that Option Strict requires to be explicit.
        ''' </summary>
        Public MainLeft As Long             'メインフォームの開始位置：X座標（Top）(2003.1.23 追加)
        Public MainTop As Long              'メインフォームの開始位置：Y座標（Top）(2003.1.23 追加)
        Public MainWith As Long             'メインフォームの開始位置：Y座標（Top）(2003.1.23 追加)
    End Structure

    Public Structure G_JALNOTIA1S08_INTERFACE
        Public flag As String  '戻り区分
    End Structure

    ''' <summary>
    ''' One shared instance per screen interface. Its array members start as Nothing, like any array
    ''' field of a structure.
    ''' </summary>
    Public G_OMS1S01_Param As G_JALNOTIA1S01_INTERFACE
    Public G_OMS1S02_Param As G_JALNOTIA1S02_INTERFACE
    Public G_OMS1S06_Param As G_JALNOTIA1S06_INTERFACE
    Public G_OMS1S08_Param As G_JALNOTIA1S08_INTERFACE
    '--------------------------------
    'メソッド戻り値
    '-------------------------------
    Public Const GC_STATUS_OK As Integer = 0
    ''' <summary>
    ''' Method status codes are 0 for success, -1 for error, -9 for system error and 99 for not
    ''' found. GC_ReadNG below has the same value -9, so a comparison against either constant
    ''' matches both.
    ''' </summary>
    Public Const GC_STATUS_ERR As Integer = -1
    Public Const GC_SYSTEM_ERR As Integer = -9
    Public Const GC_STATUS_NOTFOUND As Integer = 99

    ''' <summary>
    ''' Sort-direction keywords, ready to be concatenated into ORDER BY clauses.
    ''' </summary>
    Public Const GC_DESC As String = "DESC"
    Public Const GC_ASC As String = "ASC"
    '--------------------------------
    '色定義
    '-------------------------------
    Public Const Color_Input As Integer = 8454143
    ''' <summary>
    ''' The colour values are plain Integer constants, not Color structures, so they must be
    ''' converted before being assigned to a Color-typed property.
    ''' </summary>
    Public Const Color_Ok As Integer = 16777215
    Public Const Color_Err As Integer = 12632319
    Public Const Color_Lbl As Integer = 12632256
    Public Const Color_Auto As Integer = 12648384

    '--------------------------------
    '定数
    '-------------------------------
    Public Const GC_CrtScale As Integer = 95             '画面拡大率
    Public Const GC_PrtScale As Integer = 100            '印刷画面拡大率（画面はすべてTwip単位で設計する）
    Public Const YukoKeta As Integer = 3                 '有効数字
    Public Const Key_Tab As String = "{TAB}"
    '--------------------------------
    ' レベルスピン/フライホイールコンボ許容数
    '-------------------------------
    Public Const intLvRowCnt As Integer = 10
    Public Const intFgRowCnt As Integer = 11

    '--------------------------------
    ' システム定数
    '-------------------------------
    Public Const BRUSHLESS As Integer = &H0
    ''' <summary>
    ''' Motor-kind codes 0, 1 and 2, written in hex. They are distinct values, not combinable bit
    ''' flags, since BRUSHLESS is 0.
    ''' </summary>
    Public Const STEPPING As Integer = &H1
    Public Const SABO As Integer = &H2
    ' グローバルメニュー定数定義
    Public Const GC_Nenu As Integer = 99             ' メニュー
    ''' <summary>
    ''' Menu codes 0 through 8 select the calculation kind. GC_Nenu, at 99, lies outside that range.
    ''' </summary>
    Public Const GC_Screw As Integer = 0              ' メニュー「ボールネジ」
    Public Const GC_Belt As Integer = 1              ' メニュー「ベルト」
    Public Const GC_Rack As Integer = 2               ' メニュー「ラック/ピニオン」
    Public Const GC_Roll As Integer = 3              ' メニュー「搬送系計算/ﾛｰﾙ機構」
    Public Const GC_Index As Integer = 4             ' メニュー「搬送系計算/ｲﾝﾃﾞｯｸｽ系計算」
    Public Const GC_Inertia As Integer = 5            ' メニュー「慣量計算」
    Public Const GC_Manual As Integer = 6             ' メニュー「マニュアル計算」（負荷トルク・慣性モーメントを直接入力）
    Public Const GC_Arm As Integer = 7               ' メニュー「関節用ベース」
    Public Const GC_Car As Integer = 8               ' メニュー「横行用」

    Public Const GC_Kikouzu As Integer = 1        '形式区分_機構図用
    Public Const GC_Keisansiki As Integer = 2      ' 形式区分_計算式用

    Public Const SpoolTitle As String = "モーター選定結果"
    ''' <summary>
    ''' Being a Const, this False is fixed at compile time, so any branch that tests it is decided
    ''' before the program runs.
    ''' </summary>
    Public Const GC_InertiaAutoEnd As Boolean = False
    Public Const GC_7to4 As Integer = 1000
    ''' <summary>
    ''' Read results use 1 for success and -9 for failure, unlike GC_STATUS_OK, which is 0.
    ''' </summary>
    Public Const GC_ReadOk As Integer = 1
    Public Const GC_ReadNG As Integer = -9

    '--------------------------------
    '画面の初期設定情報
    '-------------------------------
    'HELP用
    Public G_strCurDIR As String               '現在のディレクトリ
    ''' <summary>
    ''' These path and file strings start as Nothing, so code that reads them before they are
    ''' assigned gets Nothing rather than an empty string.
    ''' </summary>
    Public G_strExeDIR As String                 'exeのディレクトリ
    Public G_strDbDIR As String                 'データベースのディレクトリ
    Public strDataFile As String                 '
    Public G_PassWord As String                 ' パスワード
    Public G_strLogDIR As String                'ログファイル
    Public G_strErrFile As String               ' エラーログのファイル
    Public G_CrfFile As String                  ' 設定ファイルのファイル
    Public strFormFile As String                     '
    Public G_PictureDIR As String               ' 絵が必要な場合のディレクト
    Public G_PictureFile As String              ' 絵が必要な場合のファイル
    Public G_DataDir As String                  ' データファイルのディレクト
    Public G_HelpDir As String                  ' HELPのディレクト
    Public strLinkTblName As String                              '保存時テーブル名
    Public strSourceTbl As String                                '共通マスタ用一時DB接続先
    Public G_SaveData As String                                  '保存情報
    Public strProviderString As String                           '
    Public strSaveDataDir As String                                  '
    Public strSaveFile As String                                 '

    Public G_strPgVersion As String                             'バージョン番号
    Public G_strDataVersion As String         'バージョン番号
    Public G_strDataVersion2 As String         'DBバージョン番号
    Public G_strCampany As String              'PG作成者
    Public G_strURL As String                  'URL
    Public G_strPgName As String               '画面Title
    Public G_AlvoviaViewer As String               'Viewer
    Public G_AlvoviaOcx As String                  'OCX
    Public G_sttHomePage As String          'Homepage設定
    Public G_strURLParameter As String         '次期システムURLパラメータ
    '--------------------------------
    'PG共通用
    '-------------------------------
    'デバッグ用
    Public G_blnDebugMode As Boolean         'デバッグモードであるか否か
    ' 共通エラー処理
    Public G_strGamenID As String               ' エラー発生時の画面ID
    ''' <summary>
    ''' The error-context fields are single shared values, so each error that sets them overwrites
    ''' the previous context.
    ''' </summary>
    Public G_strEvent As String                  ' 発生時のイベント
    Public G_strProcName As String            ' サブルーチン／関数／モジュール名
    Public G_lngErrNumber As Long        ' エラー発生時のエラー番号
    '--------------------------------
    'テーブル共通情報用
    '-------------------------------
    ' マスタ情報
    Public G_Brand() As G_Mast_Table1      'ブランドマスタ
    ''' <summary>
    ''' Master arrays are Nothing until loaded, and their element types are the structures declared
    ''' above.
    ''' </summary>
    Public G_Material() As G_Mast_Table3      '材質-111マスタ
    Public G_F0() As G_Mast_Table3      '推奨Ｆ0マスタ
    Public G_Efficiency() As G_Mast_Table3 '効率ηマスタ


    '--------------------------------
    '計算用共通情報
    '-------------------------------
    Public G_PI As Single                ' 円周率
    ''' <summary>
    ''' G_PI and G_G are Single, giving about seven significant digits to the calculations that use
    ''' them.
    ''' </summary>
    Public G_G As Single
    Public G_StepKaku As Decimal         ' 1ステップ
    ''' <summary>
    ''' Weight, load coefficient and inserted value are each kept twice, as Decimal and as Double.
    ''' G_sngKaju is a Decimal, and nothing here keeps each pair in step.
    ''' </summary>
    Public G_sngKaju As Decimal          ' 加重
    Public G_dblKaju As Double          ' 加重（小数点含む）
    Public G_LoadValue As Decimal          ' 負荷係数
    Public G_dblLoadValue As Double          ' 負荷係数（小数点含む）
    Public G_InertiaValue As Decimal          ' 挿入値
    Public G_dblInertiaValue As Double          ' 挿入値（小数点含む）

    '2015.02.03 ↓
    Public G_Unit As Single                ' 単位長さ
    ''' <summary>
    ''' G_Unit/G_dblUnit and G_Rpm/G_dblRpm follow the same two-type pattern, with Single in place
    ''' of Decimal.
    ''' </summary>
    Public G_dblUnit As Double                ' 単位長さ（小数点含む）
    Public G_Rpm As Single                ' 回転数（電磁ブレーキの時は少数を含まない;安全のため）
    Public G_dblRpm As Double                ' 回転数（小数点含む）
    '2015.02.03 ↑
    Public G_AmtMov As Decimal          ' 移動量
    ''' <summary>
    ''' Read by ReCalcWorkOtherMoment, which divides it by the square of the first transmission's
    ''' reduction ratio when asked to.
    ''' </summary>
    Public G_decPieceWorkInertia As Decimal  '1個あたりのワークの慣性モーメント
    ''' <summary>
    ''' Written by ReCalcWorkOtherMoment as the rounded value. It is 0 when the ratio is empty or
    ''' zero, or when the result exceeds 999999999.999.
    ''' </summary>
    Public G_decPieceWorkInertiaDisp As Decimal  '表示時用　１個あたりのワークの慣性モーメント
    Public G_decWorkMass As Decimal       ' ワーク質量
    Public G_decWorkMassDisp As Decimal       ' 表示用ワーク質量
    ''' <summary>
    ''' These arrays have no bounds and stay Nothing until ReDimmed.
    ''' </summary>
    Public G_MotorListTitle() As String  '機種名称
    Public G_strBland() As String        'ﾌﾞﾗﾝﾄﾞ名
    Public G_DefaultSafe As Integer      '安全率初期表示データ
    Public G_MinimumSafe As Integer      '安全率最小限
    Public G_Kizami As Single            '刻み値
    Public G_SafeRateBase As Single      '表示用安全率比較ベース値
    Public G_SafeRate As Single          '検討する安全率(DBSST_.BRA)
    Public G_InertiaRate As Integer      '慣量(負荷軸換算のロータイナーシャ＋フランジ負荷の１／(慣量の設定値(%))
    Public G_AccelRate As Decimal        '検討する加速時間(DBSST_.BRA)
    Public G_decAccelTorque As Decimal   '所定時間内に加速できる加速トルク
    Public G_decSyoyouTorque As Decimal  '加速時使用トルク
    Public G_decTrms As Decimal          '計算用Trms（モーターが連続使用する実効トルク（定格））
    Public G_decRotor As Decimal         '計算用Rotor（モーターが連続使用する実効トルク(瞬時最大)）
    '(20130520)↓
    Public G_strTitle(0 To 4) As String        '共通タイトル
    '(20130520)↑

    '--------------------------------
    'モータ計算結果一覧用情報（Spool用）
    '-------------------------------
    Public G_SaveFileName As String      '（会社ごと）実行ファイル名称
    Public G_CustomerName As String      '客先・機器名・作図者
    Public G_Note As String              '備考
    Public G_KikouInertia As Decimal  '機構系の慣性モーメント
    Public G_WorkInertia As Decimal       ' ワーク慣性モーメント
    Public G_WorkInertia_Print As Decimal '印刷用ワーク慣性モーメント
    Public G_PulsNum As Decimal           ' パルス数
    Public G_PulsVelocity As Decimal  ' パルス速度
    Public G_MaxTeikakuTorque As Decimal  '最大定格トルク
    Public G_MaxSyunjiTorque As Decimal  '最大瞬時最大トルク
    Public G_PrintCount As Integer
    Public G_blnEnd As Boolean
    ''' <summary>
    ''' Fixed at ten elements, indexed 0 to 9.
    ''' </summary>
    Public G_Option(0 To 9) As Integer
    '--------------------------------
    '1軸ステージ移送装置
    '-------------------------------
    Public G_blnSaveFLG As Boolean
    '--------------------------------
    '設計計算情報
    '-------------------------------
    '****************************************************************
    'SpoolDllに渡すラック選択オプションあり(MotorList)
    '****************************************************************
    Public G_Option_MotorRack As Integer
    Public G_Structure As Integer      '仕様

    ''' <summary>
    ''' Holds 21 elements indexed 0 to 20. These bounds match G_NumErr and G_ErrCode below, so one
    ''' index can address a value, its validity flag and its error code.
    ''' </summary>
    Public G_Num(0 To 20) As Double
    '（値は一般小数点で保持）
    '2009.10.05 計算されていない選択の場合、数値をクリアするために
    '追加。
    Public G_NumErr(0 To 20) As Boolean   '数値の妥当性区分
    '                                       ｢true:妥当でない｣
    Public G_ErrCode(0 To 20) As String   'エラーコードの並び
    '"ERR01"でエラーメッセージを出力する（6)
    '"ERR02"でエラーメッセージを出力しない(28)
    Public G_blnRestoreFlg As Boolean     '2010.09.28 (自動計算用)

End Module
