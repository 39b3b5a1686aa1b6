' Defines the constants, record structures and process-wide fields shared by the motor selection
' screens and print pages: screen and print IDs, language codes, the name and columns of the
' M_画面構成 table, and three-digit string codes for each screen's labels, units, images and messages.
' Codes restart in every screen section, so a code such as "500" names a different entry under
' each screen ID and means nothing without one. The nested structures hold calculation inputs as
' strings. The FILE_DATA enum gives each stored value a number, and several of its groups follow
' those structures field by field. The Public Shared fields have no locking, so whatever was
' written last is what every reader sees; System.Threading is imported for the Thread field kept
' beside the shared frmOMS1S04 form.
Imports System.Threading

''' <summary>
''' Every member is a constant, a Shared field or a nested type, so the class is reached only
''' through its name, as in CDefCom.OMS1M02_ID, and never needs an instance. Friend constants stay
''' inside this assembly. The Public Shared fields are visible to any referencing assembly, and so
''' are the nested structures and enums, which carry no modifier and therefore default to Public.
''' </summary>
Public Class CDefCom
    '共通設定
    Friend Const OMS1COMTTL_ID As String = "frmComTtl"
    ''' <summary>
    ''' Each screen ID is the form's class name written as a literal, so renaming a form class
    ''' leaves its ID unchanged and the two can drift apart without any compile error. String
    ''' comparison in VB is case-sensitive under the default Option Compare Binary, so "frmCom" and
    ''' "frmcom" are different keys.
    ''' </summary>
    Friend Const OMS1COM_ID As String = "frmCom"
    '画面名：frmOMS1M01
    Friend Const OMS1M01_ID As String = "frmOMS1M01"
    '画面名：frmOMS1M02
    Friend Const OMS1M02_ID As String = "frmOMS1M02"
    '画面名：frmOMS1M03
    Friend Const OMS1M03_ID As String = "frmOMS1M03"
    '画面名：frmOMS1M04
    Friend Const OMS1M04_ID As String = "frmOMS1M04"
    '画面名：frmOMS1M05
    Friend Const OMS1M05_ID As String = "frmOMS1M05"
    '画面名：frmOMS1M06
    Friend Const OMS1M06_ID As String = "frmOMS1M06"
    '画面名：frmOMS1M07
    Friend Const OMS1M07_ID As String = "frmOMS1M07"
    '画面名：frmOMS1S01
    Friend Const OMS1S01_ID As String = "frmOMS1S01"
    '画面名：frmOMS1S02
    Friend Const OMS1S02_ID As String = "frmOMS1S02"
    '画面名：frmOMS1S03
    Friend Const OMS1S03_ID As String = "frmOMS1S03"
    '画面名：frmOMS1S04
    Friend Const OMS1S04_ID As String = "frmOMS1S04"
    '画面名：frmOMS1S05
    Friend Const OMS1S05_ID As String = "frmOMS1S05"
    '画面名：frmOMS1S07
    Friend Const OMS1S07_ID As String = "frmOMS1S07"
    '画面名：frmOMS1S08
    Friend Const OMS1S08_ID As String = "frmOMS1S08"
    '画面名：frmOMS1S09
    Friend Const OMS1S09_ID As String = "frmOMS1S09"
    '画面名：frmOMS1M10
    Friend Const OMS1M10_ID As String = "frmOMS1M10"
    '画面名：frmOMS1M11
    Friend Const OMS1M11_ID As String = "frmOMS1M11"
    '画面名：frmOMS1S10
    Friend Const OMS1S10_ID As String = "frmOMS1S10"
    '画面名：frmOMS1S11
    Friend Const OMS1S11_ID As String = "frmOMS1S11"
    '画面名：frmOMS1S12
    Friend Const OMS1S12_ID As String = "frmOMS1S12"
    '画面名：frmOMS1S13
    Friend Const OMS1S13_ID As String = "frmOMS1S13"
    '画面名：frmOMS1S14
    Friend Const OMS1S14_ID As String = "frmOMS1S14"
    ' OMS1PRT Page1 
    Friend Const OMSPRT1_ID As String = "prtPage1"
    ' OMS1PRT Page2 
    Friend Const OMSPRT2_ID As String = "prtPage2"                'frmOMS1M06（印刷タイトル）
    ''' <summary>
    ''' The PRTPAGE2 code groups further down all restart at "500", so the page ID is what tells
    ''' them apart. Used with the screw ID, "501" is the table-weight entry; with the belt ID the
    ''' same "501" is the belt-weight entry, and with the car ID it is the car weight.
    ''' </summary>
    Friend Const OMSPRT2_SCREW_ID As String = "prtPage2Screw"     'frmOMS1M01（印刷タイトル）
    Friend Const OMSPRT2_BELT_ID As String = "prtPage2Belt"       'frmOMS1M02（印刷タイトル）
    Friend Const OMSPRT2_RACK_ID As String = "prtPage2Rack"       'frmOMS1M03（印刷タイトル）
    Friend Const OMSPRT2_ROLL_ID As String = "prtPage2Roll"       'frmOMS1M04（印刷タイトル）
    Friend Const OMSPRT2_INDEX_ID As String = "prtPage2Index"     'frmOMS1M05（印刷タイトル）
    Friend Const OMSPRT2_MANUAL_ID As String = "prtPage2Manual"   'frmOMS1M07（印刷タイトル）
    Friend Const OMSPRT2_ARM_ID As String = "prtPage2Arm"         'frmOMS1M10（印刷タイトル）
    ''' <summary>
    ''' Counting OMSPRT2_ID there are nine page-2 IDs, and all nine strings are distinct. The
    ''' PRTPAGE2 constants below fall into nine groups that each begin again at "500".
    ''' </summary>
    Friend Const OMSPRT2_CAR_ID As String = "prtPage2Car"         'frmOMS1M11（印刷タイトル）

    ' OMS1PRT Page3 
    Friend Const OMSPRT3_ID As String = "prtPage3"
    '言語設定
    Friend Const LANGUAGE_ID As String = "Language"
    '言語：日本語
    Friend Const LANGUAGE_JAPAN As String = "ja"
    '言語：英語(ENGLISH)
    Friend Const LANGUAGE_ENGLISH As String = "en"
    '言語：中国語
    Friend Const LANGUAGE_HANS As String = "zh-Hans"
    '言語：繁体中国語
    Friend Const LANGUAGE_HANT As String = "zh-Hant"
    '言語：韓国語
    Friend Const LANGUAGE_KOREA As String = "ko"


    '画面構成テーブル名称
    Friend Const T_MGamen As String = "M_画面構成"

    ''' <summary>
    ''' Starts as String.Empty rather than Nothing, so a Length check or a comparison with
    ''' String.Empty works without a null test until something assigns Nothing to it. Being Shared,
    ''' there is one copy for the whole process, not one per form.
    ''' </summary>
    Public Shared p_strKickFile As String = String.Empty
    ''' <summary>
    ''' Process-wide flag that starts False. Every form shares the one value, so a screen that sets
    ''' it changes what every other open screen reads, and nothing in this class resets it.
    ''' </summary>
    Public Shared p_bDentatsu As Boolean = False

    ''' <summary>
    ''' One menu row whose fields match the 位置順, タイプ and 表示名 columns of the M_画面構成 table. All three
    ''' are Strings, so a value declared without assignment holds Nothing in each, not String.Empty,
    ''' and calling a string method such as Trim on an unfilled field throws NullReferenceException.
    ''' </summary>
    Friend Structure REC_MENU
        ''' <summary>
        ''' The position order is text, so sorting by it is alphabetical: "010" sorts before "9",
        ''' while "009" sorts before "010". The codes in this class are all three digits wide, which
        ''' keeps their textual and numeric order the same.
        ''' </summary>
        Dim strNum As String         '位置順
        ''' <summary>
        ''' If this field is compared with the S_MGamen_Type* texts near the end of the class, only
        ''' an exact comparison works. メニュー is a prefix of メニューアイテム, so a StartsWith or Contains
        ''' test would take a menu item for a menu.
        ''' </summary>
        Dim strType As String        'タイプ
        Dim strDispName As String    '表示名
    End Structure
    ''' <summary>
    ''' Image record keyed by the same kind of position-order string as REC_MENU. As a Structure it
    ''' is copied on assignment, so filling a copy taken from an array element or a list entry
    ''' leaves the stored element unchanged.
    ''' </summary>
    Friend Structure REC_IMG
        Dim strNum As String         '位置順
        Dim strImageName As String   '画像名
        Dim strImgTtl As String      '画像タイトル
    End Structure
    ''' <summary>
    ''' Button record mixing strings with two Integer indices. A plain Dim leaves both indices at 0
    ''' and every string at Nothing, so an index of 0 alone cannot show whether the record was ever
    ''' filled.
    ''' </summary>
    Friend Structure REC_BTN
        Dim strNum As String         '位置順
        Dim strImageName As String   '画像名
        Dim strDispName As String    '表示名
        Dim strBtnName As String     'ボタン名
        Dim intBtnIdx As Integer     'ボタンインデックス
        Dim intImageIdx As Integer   '画像インデックス
    End Structure
    ''' <summary>
    ''' Label record with only a number and a display name. The number is a String like the position
    ''' fields of the other records, so "7" and "007" are different values even though they read as
    ''' the same number.
    ''' </summary>
    Friend Structure REC_LBL
        Dim strNum As String         '番号
        Dim strDispName As String    '表示名
    End Structure

    '画面構成マスタ：項目
    '画面構成ID
    Friend Const C_MGamen_GamenID As String = "画面構成ID"
    '位置順
    Friend Const C_MGamen_Num As String = "位置順"
    '画像名
    Friend Const C_MGamen_ImageName As String = "画像名"
    'タイプ
    Friend Const C_MGamen_Type As String = "タイプ"
    '表示名
    Friend Const C_MGamen_DispName As String = "表示名"
    '表示名説明
    Friend Const C_MGamen_DispNameExp As String = "表示名説明"
    '更新日
    Friend Const C_MGamen_UpdDt As String = "更新日"

    '各種定数
    '画面構成マスタ（デフォルト値定数）
    '******************************************************************************
    'OMS1COMTTL_ID
    '(表示名,)
    '******************************************************************************
    '共通タイトル
    Friend Const S_MGamen_OMS1COMTTL_Ttl As String = "000"
    'タイトル画像
    Friend Const S_MGamen_TtlImage As String = "000"
    '言語
    Friend Const S_LANGUAGE_ID As String = "000"

    '******************************************************************************
    'OMS1COM_ID
    '(表示名,)
    '******************************************************************************

    '******************************************************************************
    'OMS1M01_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    Public Shared p_bValidate As Boolean = False
    ''' <summary>
    ''' With no As clause the constant takes the type of its literal, String, so "016" keeps its
    ''' leading zero and compares equal only to the text "016", not to the number 16. It is the one
    ''' code in this section outside the "000"–"007" run of common texts below.
    ''' </summary>
    Friend Const S_MGamen_OMS1M01_FD_FILL = "016"

    ''' <summary>
    ''' Single shared slot for one frmOMS1S04 instance. It starts as Nothing, so every use must test
    ''' for Nothing first. Assigning a new form here drops the reference to any earlier one without
    ''' closing it.
    ''' </summary>
    Public Shared p_frmOMS1S04 As frmOMS1S04 = Nothing
    ''' <summary>
    ''' Thread kept beside the shared form. A Windows Forms form is tied to the thread that creates
    ''' it, so if the form above is created on this thread, calls from other threads must go through
    ''' Invoke or BeginInvoke, and the form responds only while that thread runs a message loop.
    ''' </summary>
    Public Shared p_thrfrmOMS1S04 As Thread = Nothing

    ''' <summary>
    ''' Common-text codes "000" to "007", one for each of the eight p_str* strings below. They use
    ''' the same three-digit scheme as the screen sections, so "000" here equals the common-title,
    ''' title-image and language codes of the OMS1COMTTL section and is told apart from them only by
    ''' the screen ID used with it.
    ''' </summary>
    Friend Const S_MGamen_COM_ZAISITU_SONOTA As String = "000"
    Friend Const S_MGamen_COM_NEJIKOURITU_SONOTA As String = "001"
    Friend Const S_MGamen_COM_MOTORGIYA_NASI As String = "002"
    Friend Const S_MGamen_COM_REPORT_GIYA As String = "003"
    Friend Const S_MGamen_COM_REPORT_NOENTRY As String = "004"
    Friend Const S_MGamen_COM_REPORT_NOGIYA As String = "005"
    Friend Const S_MGamen_COM_REPORT_DENJIBRAKE As String = "006"
    ''' <summary>
    ''' S_MGamen_COM_ALL closes the run at "007"; no constant in this section uses "008".
    ''' </summary>
    Friend Const S_MGamen_COM_ALL As String = "007"

    ''' <summary>
    ''' Eight shared strings named after the eight codes above, p_strZaisitu_Sonota for
    ''' ZAISITU_SONOTA and so on. All start as String.Empty and nothing in this class fills them, so
    ''' anything that reads one before it has been loaded gets an empty string rather than display
    ''' text.
    ''' </summary>
    Public Shared p_strZaisitu_Sonota As String = String.Empty
    Public Shared p_strNejiKouritu_Sonota As String = String.Empty
    Public Shared p_strMotorGiyaNasi As String = String.Empty
    Public Shared p_strReportGiya As String = String.Empty
    Public Shared p_strReportNoEntry As String = String.Empty
    Public Shared p_strReportNoGiya As String = String.Empty
    Public Shared p_strReportDenjiBake As String = String.Empty
    ''' <summary>
    ''' p_strAll closes the list and pairs by name with S_MGamen_COM_ALL ("007"). Like the others it
    ''' is a public mutable field, not a constant, so any form can overwrite it for all the rest.
    ''' </summary>
    Public Shared p_strAll As String = String.Empty
    '******************************************************************************

    '******************************************************************************
    'OMS1M02_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    '質量
    Friend Const S_MGamen_OMS1M02_WEIGHT_TTL As String = "500"
    ''' <summary>
    ''' Titles and units come in consecutive pairs throughout this class: the weight title is "500"
    ''' and its unit "501", external force "502"/"503", and so on. A _TANI code is usually its _TTL
    ''' code plus one, but pairs do not always start on an even number.
    ''' </summary>
    Friend Const S_MGamen_OMS1M02_WEIGHT_TANI As String = "501"
    '外力
    Friend Const S_MGamen_OMS1M02_GAIRYOKU_TTL As String = "502"
    Friend Const S_MGamen_OMS1M02_GAIRYOKU_TANI As String = "503"
    'その他の慣性
    Friend Const S_MGamen_OMS1M02_OTHER_INERTIA_TTL As String = "504"
    ''' <summary>
    ''' Other inertia has a second entry ending in _CHYU here, as in M03 and M04. M05, M06, M10 and
    ''' M11 give the same input a _TANI entry, so code that picks the second entry by suffix has to
    ''' allow for both forms.
    ''' </summary>
    Friend Const S_MGamen_OMS1M02_OTHER_INERTIA_CHYU As String = "505"
    '伝達機構
    Friend Const S_MGamen_OMS1M02_DENTATU_IMG As String = "506"
    ''' <summary>
    ''' Both transmission images sit inside the 500-range codes ("506" and "507") rather than in a
    ''' range of their own. OMS1M10 puts its pictures at "300" to "302", so the code range alone
    ''' does not show whether an entry is a label or an image.
    ''' </summary>
    Friend Const S_MGamen_OMS1M02_HORIZONTAL_IMG As String = "507"
    '  摩擦係数
    Friend Const S_MGamen_OMS1M02_MASATU_TTL As String = "508"
    '    角度
    Friend Const S_MGamen_OMS1M02_KAKUDO_TTL As String = "509"
    ''' <summary>
    ''' The angle pair starts on an odd code, "509"/"510", because the friction coefficient at "508"
    ''' takes a single code with no unit. Every pair after it in this section is shifted by one.
    ''' </summary>
    Friend Const S_MGamen_OMS1M02_KAKUDO_TANI As String = "510"
    '     ねじ
    Friend Const S_MGamen_OMS1M02_NEJI_TTL As String = "511"
    '    軸径
    Friend Const S_MGamen_OMS1M02_JIKUKEI_TTL As String = "512"
    Friend Const S_MGamen_OMS1M02_JIKUKEI_TANI As String = "513"
    '    全長
    Friend Const S_MGamen_OMS1M02_ZENCHYO_TTL As String = "514"
    Friend Const S_MGamen_OMS1M02_ZENCHYO_TANI As String = "515"
    '    リード
    Friend Const S_MGamen_OMS1M02_LEAD_TTL As String = "516"
    ''' <summary>
    ''' Shaft diameter, full length and lead each take a title/unit pair ("512"/"513", "514"/"515",
    ''' "516"/"517"), so the screw inputs form a dense block with no spare codes. A new entry must
    ''' take a code not yet used in this section, such as one above "537"; two constants with one
    ''' code would name the same entry.
    ''' </summary>
    Friend Const S_MGamen_OMS1M02_LEAD_TANI As String = "517"
    '    材質
    Friend Const S_MGamen_OMS1M02_ZAISITU_TTL As String = "518"
    '    密度
    Friend Const S_MGamen_OMS1M02_MITUDO_TTL As String = "519"
    ''' <summary>
    ''' Density is followed by an entry ending in _CAL ("520") where other inputs put a unit, so
    ''' walking this section in title/unit pairs would misread it as a unit. The same
    ''' title-then-_CAL layout for density recurs in M03, M04, M05, M06, M10 and M11.
    ''' </summary>
    Friend Const S_MGamen_OMS1M02_MITUDO_CAL As String = "520"
    '    ねじ効率
    Friend Const S_MGamen_OMS1M02_NEJIKOURITU_TTL As String = "521"
    '    予圧
    Friend Const S_MGamen_OMS1M02_YOATU_TTL As String = "522"
    ''' <summary>
    ''' Preload has its title/unit pair here at "522"/"523" and its nut title at "524". The
    ''' no-preload text comes only at "533", after the transmission on/off titles, so related codes
    ''' need not be adjacent.
    ''' </summary>
    Friend Const S_MGamen_OMS1M02_YOATU_TANI As String = "523"
    '    予圧ナット
    Friend Const S_MGamen_OMS1M02_YOATUNAT_TTL As String = "524"
    '伝達減速
    Friend Const S_MGamen_OMS1M02_DENTATU_GENSOKU_TTL As String = "525"
    '付加トルク
    Friend Const S_MGamen_OMS1M02_HUKATORKU_TTL As String = "526"
    Friend Const S_MGamen_OMS1M02_HUKATORKU_TANI As String = "527"
    '付加慣性モーメント
    Friend Const S_MGamen_OMS1M02_HUKAINERTIA_TANI As String = "528"
    ''' <summary>
    ''' Additional inertia has no _TTL entry in M02, M03 and M04: its first code is _TANI ("528"
    ''' here), followed by _CHYU. M05, M06, M10 and M11 define a _TTL and a _TANI for the same
    ''' input, so the set of suffixes differs from screen to screen.
    ''' </summary>
    Friend Const S_MGamen_OMS1M02_HUKAINERTIA_CHYU As String = "529"
    '伝達機構
    Friend Const S_MGamen_OMS1M02_DENTATU_TTL As String = "530"
    '伝達機構なし
    Friend Const S_MGamen_OMS1M02_DENTATU_NASI_TTL As String = "531"
    '伝達機構あり
    Friend Const S_MGamen_OMS1M02_DENTATU_ARI_TTL As String = "532"
    ''' <summary>
    ''' The last codes of this section, "534" to "537", are the note area, the two side images and
    ''' the moment message. Image codes appear again after the labels, so images are not gathered at
    ''' the start of a section.
    ''' </summary>
    Friend Const S_MGamen_OMS1M02_YOATU_NASI As String = "533"
    '留意点エリア
    Friend Const S_MGamen_OMS1M02_DENTATU_COMMENT As String = "534"
    '一次側
    Friend Const S_MGamen_OMS1M02_PRIMARY_SIDE_IMG As String = "535"
    '二次側
    Friend Const S_MGamen_OMS1M02_SECONDARY_SIDE_IMG As String = "536"
    'MOMENT計算結果(危険速度チェック用)メッセージ
    Friend Const S_MGamen_OMS1M02_MOMENT_MESSAGE As String = "537"
    '******************************************************************************

    '******************************************************************************
    'OMS1M03_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    Friend Const S_MGamen_OMS1M03_HORIZONTAL_IMG As String = "500"
    '伝達機構
    Friend Const S_MGamen_OMS1M03_DENTATU_IMG As String = "501"
    'プーリー
    Friend Const S_MGamen_OMS1M03_PULLEY_TTL As String = "502"
    '  直径
    Friend Const S_MGamen_OMS1M03_PULLEY_CHOKEI_TTL As String = "503"
    ''' <summary>
    ''' M03 reuses many titles of M02 under different codes: weight is "514" here against "500" in
    ''' M02, and friction "518" against "508". A code copied between mechanism screens therefore
    ''' points silently at another entry.
    ''' </summary>
    Friend Const S_MGamen_OMS1M03_PULLEY_CHOKEI_TANI As String = "504"
    '   幅
    Friend Const S_MGamen_OMS1M03_PULLEY_HABA_TTL As String = "505"
    Friend Const S_MGamen_OMS1M03_PULLEY_HABA_TANI As String = "506"
    '    材質
    Friend Const S_MGamen_OMS1M03_PULLEY_ZAISITU_TTL As String = "507"
    '   密度
    Friend Const S_MGamen_OMS1M03_PULLEY_MITUDO_TTL As String = "508"
    Friend Const S_MGamen_OMS1M03_PULLEY_MITUDO_CAL As String = "509"
    '    質量
    Friend Const S_MGamen_OMS1M03_PULLEY_SITURYO_TTL As String = "510"
    Friend Const S_MGamen_OMS1M03_PULLEY_SITURYO_TANI As String = "511"
    '    歯数
    Friend Const S_MGamen_OMS1M03_PULLEY_KAZU_TTL As String = "512"
    '   効率
    Friend Const S_MGamen_OMS1M03_PULLEY_KOURITU_TTL As String = "513"
    '荷重(質量)
    Friend Const S_MGamen_OMS1M03_WEIGHT_TTL As String = "514"
    Friend Const S_MGamen_OMS1M03_WEIGHT_TANI As String = "515"
    '外力
    Friend Const S_MGamen_OMS1M03_GAIRYOKU_TTL As String = "516"
    Friend Const S_MGamen_OMS1M03_GAIRYOKU_TANI As String = "517"
    '摩擦係数
    Friend Const S_MGamen_OMS1M03_MASATU_TTL As String = "518"
    '角度
    Friend Const S_MGamen_OMS1M03_KAKUDO_TTL As String = "519"
    Friend Const S_MGamen_OMS1M03_KAKUDO_TANI As String = "520"
    'その他の慣性
    Friend Const S_MGamen_OMS1M03_OTHER_INERTIA_TTL As String = "521"
    Friend Const S_MGamen_OMS1M03_OTHER_INERTIA_CHYU As String = "522"
    '伝達減速
    Friend Const S_MGamen_OMS1M03_DENTATU_GENSOKU_TTL As String = "523"
    '付加トルク
    Friend Const S_MGamen_OMS1M03_HUKATORKU_TTL As String = "524"
    Friend Const S_MGamen_OMS1M03_HUKATORKU_TANI As String = "525"
    '付加慣性モーメント
    Friend Const S_MGamen_OMS1M03_HUKAINERTIA_TANI As String = "526"
    Friend Const S_MGamen_OMS1M03_HUKAINERTIA_CHYU As String = "527"
    'プーリー
    Friend Const S_MGamen_OMS1M03_PULLEY_CALC_TTL As String = "528"
    '伝達機構
    Friend Const S_MGamen_OMS1M03_DENTATU_TTL As String = "529"
    ''' <summary>
    ''' Two radio titles, "530" and "531", stand beside the pulley density and mass inputs. The
    ''' equivalent pairs are "534"/"535" in M04, "535"/"536" in M05 and "534"/"535" in M06, so the
    ''' same role lands on different codes per screen.
    ''' </summary>
    Friend Const S_MGamen_OMS1M03_PULLEY_MITUDO_RDO_TTL As String = "530"
    Friend Const S_MGamen_OMS1M03_PULLEY_SITURYO_RDO_TTL As String = "531"
    '伝達機構なし
    Friend Const S_MGamen_OMS1M03_DENTATU_NASI_TTL As String = "532"
    '伝達機構あり
    Friend Const S_MGamen_OMS1M03_DENTATU_ARI_TTL As String = "533"
    '留意点エリア
    Friend Const S_MGamen_OMS1M03_DENTATU_COMMENT As String = "534"
    '一次側
    Friend Const S_MGamen_OMS1M03_PRIMARY_SIDE_IMG As String = "535"
    '二次側
    Friend Const S_MGamen_OMS1M03_SECONDARY_SIDE_IMG As String = "536"
    'MOMENT計算結果(危険速度チェック用)メッセージ
    Friend Const S_MGamen_OMS1M03_MOMENT_MESSAGE As String = "537"
    '******************************************************************************

    '******************************************************************************
    'OMS1M04_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    '伝達機構
    Friend Const S_MGamen_OMS1M04_DENTATU_IMG As String = "500"
    ''' <summary>
    ''' M04 puts its two images first, the transmission image at "500" and the horizontal image at
    ''' "501". M03 has the same two codes in the opposite order, so matching images between the
    ''' screens by code would swap them.
    ''' </summary>
    Friend Const S_MGamen_OMS1M04_HORIZONTAL_IMG As String = "501"
    'ピニオン
    Friend Const S_MGamen_OMS1M04_PINION_TTL As String = "502"
    '  直径
    Friend Const S_MGamen_OMS1M04_PINION_CHOKEI_TTL As String = "503"
    Friend Const S_MGamen_OMS1M04_PINION_CHOKEI_TANI As String = "504"
    '   幅
    Friend Const S_MGamen_OMS1M04_PINION_HABA_TTL As String = "505"
    Friend Const S_MGamen_OMS1M04_PINION_HABA_TANI As String = "506"
    '    材質
    Friend Const S_MGamen_OMS1M04_PINION_ZAISITU_TTL As String = "507"
    '   密度
    Friend Const S_MGamen_OMS1M04_PINION_MITUDO_TTL As String = "508"
    Friend Const S_MGamen_OMS1M04_PINION_MITUDO_CAL As String = "509"
    '    質量
    Friend Const S_MGamen_OMS1M04_PINION_SITURYO_TTL As String = "510"
    Friend Const S_MGamen_OMS1M04_PINION_SITURYO_TANI As String = "511"
    '   効率
    Friend Const S_MGamen_OMS1M04_PINION_KOURITU_TTL As String = "512"
    'モーター用荷重(質量)
    Friend Const S_MGamen_OMS1M04_MOTOR_SITURYO_TTL As String = "513"
    ''' <summary>
    ''' Motor-side mass and rack mass each have their own title/unit pair ("513"/"514",
    ''' "515"/"516"), separate from the load mass at "517"/"518". The rack group of the print page
    ''' has a single unit code, "503", after both weight titles.
    ''' </summary>
    Friend Const S_MGamen_OMS1M04_MOTOR_SITURYO_TANI As String = "514"
    'ラック質量
    Friend Const S_MGamen_OMS1M04_RACK_SITURYO_TTL As String = "515"
    Friend Const S_MGamen_OMS1M04_RACK_SITURYO_TANI As String = "516"
    '荷重(質量)
    Friend Const S_MGamen_OMS1M04_WORK_TTL As String = "517"
    Friend Const S_MGamen_OMS1M04_WORK_TANI As String = "518"
    '外力
    Friend Const S_MGamen_OMS1M04_GAIRYOKU_TTL As String = "519"
    Friend Const S_MGamen_OMS1M04_GAIRYOKU_TANI As String = "520"
    '摩擦係数
    Friend Const S_MGamen_OMS1M04_MASATU_TTL As String = "521"
    '角度
    Friend Const S_MGamen_OMS1M04_KAKUDO_TTL As String = "522"
    Friend Const S_MGamen_OMS1M04_KAKUDO_TANI As String = "523"
    'その他の慣性
    Friend Const S_MGamen_OMS1M04_OTHER_INERTIA_TTL As String = "524"
    Friend Const S_MGamen_OMS1M04_OTHER_INERTIA_CHYU As String = "525"
    '伝達減速
    Friend Const S_MGamen_OMS1M04_DENTATU_GENSOKU_TTL As String = "526"
    '付加トルク
    Friend Const S_MGamen_OMS1M04_HUKATORKU_TTL As String = "527"
    Friend Const S_MGamen_OMS1M04_HUKATORKU_TANI As String = "528"
    '付加慣性モーメント
    Friend Const S_MGamen_OMS1M04_HUKAINERTIA_TANI As String = "529"
    Friend Const S_MGamen_OMS1M04_HUKAINERTIA_CHYU As String = "530"
    'ピニオン
    Friend Const S_MGamen_OMS1M04_PINION_CALC_TTL As String = "531"
    '伝達機構
    Friend Const S_MGamen_OMS1M04_DENTATU_TTL As String = "532"
    ''' <summary>
    ''' M04 has three fixed-position labels: "533" here and the pair "539"/"540" near the end. The
    ''' last two share one display comment but are still two separate codes.
    ''' </summary>
    Friend Const S_MGamen_OMS1M04_KOTEI_TTL As String = "533"
    Friend Const S_MGamen_OMS1M04_PINION_MITUDO_RDO_TTL As String = "534"
    Friend Const S_MGamen_OMS1M04_PINION_SITURYO_RDO_TTL As String = "535"
    '伝達機構なし
    Friend Const S_MGamen_OMS1M04_DENTATU_NASI_TTL As String = "536"
    '伝達機構あり
    Friend Const S_MGamen_OMS1M04_DENTATU_ARI_TTL As String = "537"
    '留意点エリア
    Friend Const S_MGamen_OMS1M04_DENTATU_COMMENT As String = "538"
    '固定
    Friend Const S_MGamen_OMS1M04_KOTEI_MOTOR_TTL As String = "539"
    '固定
    Friend Const S_MGamen_OMS1M04_KOTEI_RACK_TTL As String = "540"
    '一次側
    Friend Const S_MGamen_OMS1M04_PRIMARY_SIDE_IMG As String = "541"
    '二次側
    Friend Const S_MGamen_OMS1M04_SECONDARY_SIDE_IMG As String = "542"
    'MOMENT計算結果(危険速度チェック用)メッセージ
    Friend Const S_MGamen_OMS1M04_MOMENT_MESSAGE As String = "543"
    '******************************************************************************

    '******************************************************************************
    'OMS1M05_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    Friend Const S_MGamen_OMS1M05_WORK_SITURYO_TTL As String = "500"
    ''' <summary>
    ''' M05 opens with work mass "500"/"501" and the TYORYOKU pair "502"/"503", then other inertia
    ''' "504"/"505". Unlike M02 to M04, the second other-inertia entry here ends in _TANI.
    ''' </summary>
    Friend Const S_MGamen_OMS1M05_WORK_SITURYO_TANI As String = "501"
    Friend Const S_MGamen_OMS1M05_TYORYOKU_TTL As String = "502"
    Friend Const S_MGamen_OMS1M05_TYORYOKU_TANI As String = "503"
    'その他の慣性
    Friend Const S_MGamen_OMS1M05_OTHER_INERTIA_TTL As String = "504"
    Friend Const S_MGamen_OMS1M05_OTHER_INERTIA_TANI As String = "505"
    '伝達機構
    Friend Const S_MGamen_OMS1M05_DENTATU_IMG As String = "506"
    Friend Const S_MGamen_OMS1M05_HORIZONTAL_IMG As String = "507"
    '摩擦係数
    Friend Const S_MGamen_OMS1M05_MASATU_TTL As String = "508"
    '角度
    Friend Const S_MGamen_OMS1M05_KAKUDO_TTL As String = "509"
    Friend Const S_MGamen_OMS1M05_KAKUDO_TANI As String = "510"
    'ロール
    Friend Const S_MGamen_OMS1M05_ROLL_TTL As String = "511"
    '  直径
    Friend Const S_MGamen_OMS1M05_ROLL_CHOKEI_TTL As String = "512"
    Friend Const S_MGamen_OMS1M05_ROLL_CHOKEI_TANI As String = "513"
    '   幅
    Friend Const S_MGamen_OMS1M05_ROLL_HABA_TTL As String = "514"
    Friend Const S_MGamen_OMS1M05_ROLL_HABA_TANI As String = "515"
    '    材質
    Friend Const S_MGamen_OMS1M05_ROLL_ZAISITU_TTL As String = "516"
    '   密度
    Friend Const S_MGamen_OMS1M05_ROLL_MITUDO_TTL As String = "517"
    Friend Const S_MGamen_OMS1M05_ROLL_MITUDO_CAL As String = "518"
    '    質量
    Friend Const S_MGamen_OMS1M05_ROLL_SITURYO_TTL As String = "519"
    Friend Const S_MGamen_OMS1M05_ROLL_SITURYO_TANI As String = "520"
    '    加圧
    Friend Const S_MGamen_OMS1M05_ROLL_KAATU_TTL As String = "521"
    ''' <summary>
    ''' The 加圧 pair sits at "521"/"522"; count and efficiency that follow take single codes, "523"
    ''' and "524", with no unit entries.
    ''' </summary>
    Friend Const S_MGamen_OMS1M05_ROLL_KAATU_TANI As String = "522"
    '   本数
    Friend Const S_MGamen_OMS1M05_ROLL_KAZU_TTL As String = "523"
    '  効率
    Friend Const S_MGamen_OMS1M05_ROLL_KOURITU_TTL As String = "524"
    '伝達減速
    Friend Const S_MGamen_OMS1M05_DENTATU_GENSOKU_TTL As String = "525"
    '付加トルク
    Friend Const S_MGamen_OMS1M05_HUKATORKU_TTL As String = "526"
    Friend Const S_MGamen_OMS1M05_HUKATORKU_TANI As String = "527"
    '付加慣性モーメント
    Friend Const S_MGamen_OMS1M05_HUKAINERTIA_TTL As String = "528"
    Friend Const S_MGamen_OMS1M05_HUKAINERTIA_TANI As String = "529"
    '伝達機構
    Friend Const S_MGamen_OMS1M05_DENTATU_TTL As String = "530"
    'ロール
    Friend Const S_MGamen_OMS1M05_ROLL_CALC_TTL As String = "531"
    '伝達機構なし
    Friend Const S_MGamen_OMS1M05_DENTATU_NASI_TTL As String = "532"
    '伝達機構あり
    Friend Const S_MGamen_OMS1M05_DENTATU_ARI_TTL As String = "533"
    '留意点エリア
    Friend Const S_MGamen_OMS1M05_DENTATU_COMMENT As String = "534"
    'ロール
    Friend Const S_MGamen_OMS1M05_ROLL_MITUDO_RDO_TTL As String = "535"
    ''' <summary>
    ''' The roll radio titles "535"/"536" come right after the note area at "534", and the side
    ''' images follow at "537"/"538". Only the moment message at "539" comes after the images in
    ''' this section.
    ''' </summary>
    Friend Const S_MGamen_OMS1M05_ROLL_SITURYO_RDO_TTL As String = "536"
    Friend Const S_MGamen_OMS1M05_PRIMARY_SIDE_IMG As String = "537"
    Friend Const S_MGamen_OMS1M05_SECONDARY_SIDE_IMG As String = "538"
    'MOMENT計算結果(危険速度チェック用)メッセージ
    Friend Const S_MGamen_OMS1M05_MOMENT_MESSAGE As String = "539"
    '******************************************************************************

    '******************************************************************************
    'OMS1M06_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    '伝達機構
    Friend Const S_MGamen_OMS1M06_DENTATU_IMG As String = "500"
    'その他の慣性
    Friend Const S_MGamen_OMS1M06_OTHER_INERTIA_TTL As String = "501"
    ''' <summary>
    ''' M06 lists other inertia second, "501"/"502", directly after the transmission image at "500".
    ''' </summary>
    Friend Const S_MGamen_OMS1M06_OTHER_INERTIA_TANI As String = "502"
    '荷重(質量)
    Friend Const S_MGamen_OMS1M06_WORK_TTL As String = "503"
    Friend Const S_MGamen_OMS1M06_WORK_SITURYO_TTL As String = "504"
    Friend Const S_MGamen_OMS1M06_WORK_SITURYO_TANI As String = "505"
    Friend Const S_MGamen_OMS1M06_WORK_KAZU_TTL As String = "506"
    Friend Const S_MGamen_OMS1M06_WORK_KYORI_TTL As String = "507"
    Friend Const S_MGamen_OMS1M06_WORK_KYORI_TANI As String = "508"
    Friend Const S_MGamen_OMS1M06_WORK_INERTIA_TTL As String = "509"
    ''' <summary>
    ''' The work-load group runs from "503" to "510": a group title, then mass, count, distance and
    ''' inertia, where count takes a single code and the other three take title/unit pairs. The
    ''' index group of the print page repeats this layout five codes higher, from "509" to "515".
    ''' </summary>
    Friend Const S_MGamen_OMS1M06_WORK_INERTIA_TANI As String = "510"
    'テーブル
    Friend Const S_MGamen_OMS1M06_TABLE_TTL As String = "511"
    Friend Const S_MGamen_OMS1M06_TABLE_CHOKEI_TTL As String = "512"
    Friend Const S_MGamen_OMS1M06_TABLE_CHOKEI_TANI As String = "513"
    Friend Const S_MGamen_OMS1M06_TABLE_ATUSA_TTL As String = "514"
    Friend Const S_MGamen_OMS1M06_TABLE_ATUSA_TANI As String = "515"
    Friend Const S_MGamen_OMS1M06_TABLE_ZAISITU_TTL As String = "516"
    Friend Const S_MGamen_OMS1M06_TABLE_MITUDO_TTL As String = "517"
    Friend Const S_MGamen_OMS1M06_TABLE_MITUDO_CAL As String = "518"
    Friend Const S_MGamen_OMS1M06_TABLE_SITURYO_TTL As String = "519"
    ''' <summary>
    ''' The table group runs from "511" to "520" with the same density-then-_CAL layout as the other
    ''' screens. Its radio titles are "534" and "535", after the work present/absent titles at
    ''' "532"/"533".
    ''' </summary>
    Friend Const S_MGamen_OMS1M06_TABLE_SITURYO_TANI As String = "520"
    '伝達減速
    Friend Const S_MGamen_OMS1M06_DENTATU_GENSOKU_TTL As String = "521"
    '付加トルク
    Friend Const S_MGamen_OMS1M06_HUKATORKU_TTL As String = "522"
    Friend Const S_MGamen_OMS1M06_HUKATORKU_TANI As String = "523"
    '付加慣性モーメント
    Friend Const S_MGamen_OMS1M06_HUKAINERTIA_TTL As String = "524"
    Friend Const S_MGamen_OMS1M06_HUKAINERTIA_TANI As String = "525"
    '伝達機構
    Friend Const S_MGamen_OMS1M06_DENTATU_TTL As String = "526"
    '荷重
    Friend Const S_MGamen_OMS1M06_WORK_CALC_TTL As String = "527"
    'テーブル
    Friend Const S_MGamen_OMS1M06_TABLE_CALC_TTL As String = "528"
    '伝達機構なし
    Friend Const S_MGamen_OMS1M06_DENTATU_NASI_TTL As String = "529"
    '伝達機構あり
    Friend Const S_MGamen_OMS1M06_DENTATU_ARI_TTL As String = "530"
    '留意点エリア
    Friend Const S_MGamen_OMS1M06_DENTATU_COMMENT As String = "531"
    Friend Const S_MGamen_OMS1M06_WORK_NASI_TTL As String = "532"
    Friend Const S_MGamen_OMS1M06_WORK_ARI_TTL As String = "533"
    Friend Const S_MGamen_OMS1M06_TABLE_MITUDO_RDO_TTL As String = "534"
    Friend Const S_MGamen_OMS1M06_TABLE_SITURYO_RDO_TTL As String = "535"
    '一次側
    Friend Const S_MGamen_OMS1M06_PRIMARY_SIDE_IMG As String = "536"
    '二次側
    Friend Const S_MGamen_OMS1M06_SECONDARY_SIDE_IMG As String = "537"
    'MOMENT計算結果(危険速度チェック用)メッセージ
    Friend Const S_MGamen_OMS1M06_MOMENT_MESSAGE As String = "538"
    '******************************************************************************

    '******************************************************************************
    'OMS1M07_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    '付加トルク
    Friend Const S_MGamen_OMS1M07_HUKATORKU_TTL As String = "500"
    ''' <summary>
    ''' M07 starts straight with additional torque at "500"/"501" and additional inertia at
    ''' "502"/"503". The second inertia entry ends in _CALC, not _TANI or _CHYU.
    ''' </summary>
    Friend Const S_MGamen_OMS1M07_HUKATORKU_TANI As String = "501"
    '付加慣性モーメント
    Friend Const S_MGamen_OMS1M07_HUKAINERTIA_TANI As String = "502"
    Friend Const S_MGamen_OMS1M07_HUKAINERTIA_CALC As String = "503"
    '回転運動に変換した
    Friend Const S_MGamen_OMS1M07_KAITEN_IDOU_TTL As String = "504"
    ''' <summary>
    ''' The KAITEN_IDOU pair "504"/"505" also uses _CALC for its second entry, so two different
    ''' titles in this section have a _CALC partner.
    ''' </summary>
    Friend Const S_MGamen_OMS1M07_KAITEN_IDOU_CALC As String = "505"

    'モータスピードパターン
    Friend Const S_MGamen_OMS1M07_ROTATION_SPEED_TTL = "506"
    ''' <summary>
    ''' From here on the constants have no As clause. Each takes the type of its string literal, so
    ''' they are Strings exactly like the typed ones above and compare the same way.
    ''' </summary>
    Friend Const S_MGamen_OMS1M07_SEC_TTL = "507"
    Friend Const S_MGamen_OMS1M07_MIN_TTL = "508"
    Friend Const S_MGamen_OMS1M07_MM_TTL = "509"
    ''' <summary>
    ''' M07 and OMS1S01 share most names in this block but not their codes. The travel-time title is
    ''' "510" here and "506" in OMS1S01, and the speed-pattern comment is "525" here and "523"
    ''' there, so constants from the two screens cannot be swapped.
    ''' </summary>
    Friend Const S_MGamen_OMS1M07_IDOU_JIKAN_TTL = "510"
    Friend Const S_MGamen_OMS1M07_IDOU_RYO_TTL = "511"
    Friend Const S_MGamen_OMS1M07_KASOKU_JIKAN_TTL = "512"
    ''' <summary>
    ''' Acceleration time has a unit entry ("513"), deceleration time at "514" has none, and stop
    ''' time has one again ("515"/"516"). The run is dense, so a unit cannot be assumed for every
    ''' time field.
    ''' </summary>
    Friend Const S_MGamen_OMS1M07_KASOKU_JIKAN_TANI = "513"
    Friend Const S_MGamen_OMS1M07_GENSOKU_JIKAN_TTL = "514"
    Friend Const S_MGamen_OMS1M07_STOP_JIKAN_TTL = "515"
    Friend Const S_MGamen_OMS1M07_STOP_JIKAN_TANI = "516"

    Friend Const S_MGamen_OMS1M07_WORK_TTL = "517"
    Friend Const S_MGamen_OMS1M07_MORTOR_TTL = "518"
    ''' <summary>
    ''' Three single-code titles, "517" to "519", for WORK, MORTOR and KUDOUJIKU. OMS1S01 has the
    ''' first two only, at "516" and "517".
    ''' </summary>
    Friend Const S_MGamen_OMS1M07_KUDOUJIKU_TTL = "519"

    Friend Const S_MGamen_OMS1M07_CALC_METHOD_TTL = "520"
    Friend Const S_MGamen_OMS1M07_WORK_ACCELERATION_AND_DECELERATION_TTL = "521"
    ''' <summary>
    ''' Calculation-method title "520" with two option titles "521" and "522". OMS1S01 uses "518" to
    ''' "520" for the same three names.
    ''' </summary>
    Friend Const S_MGamen_OMS1M07_WORK_SELF_STARTING_TTL = "522"

    Friend Const S_MGamen_OMS1M07_CALC_IDOU_TTL = "523"
    Friend Const S_MGamen_OMS1M07_CALC_SPEED_TTL = "524"
    ''' <summary>
    ''' The block ends with two calculation titles ("523", "524") and the speed-pattern comment
    ''' "525". "525" is the highest code in M07, so a new entry would take "526" or above.
    ''' </summary>
    Friend Const S_MGamen_OMS1M07_ROTATION_SPEED_COMMENT = "525"
    '******************************************************************************

    '******************************************************************************
    'OMS1M10_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    Friend Const S_MGamen_OMS1M10_ARM_PIC As String = "300"
    ''' <summary>
    ''' Among the mechanism screens M02 to M07, M10 and M11, only OMS1M10 has codes below "500": its
    ''' three pictures use "300" to "302". Its transmission and side images still sit at "500" to
    ''' "502".
    ''' </summary>
    Friend Const S_MGamen_OMS1M10_VERTICAL_PIC As String = "301"
    Friend Const S_MGamen_OMS1M10_HORIZONTAL_PIC As String = "302"
    '伝達機構
    Friend Const S_MGamen_OMS1M10_DENTATU_IMG As String = "500"
    '一次側
    Friend Const S_MGamen_OMS1M10_PRIMARY_SIDE_IMG As String = "501"
    '二次側
    Friend Const S_MGamen_OMS1M10_SECONDARY_SIDE_IMG As String = "502"
    'A
    Friend Const S_MGamen_OMS1M10_A_TTL As String = "503"
    ''' <summary>
    ''' The dimensions A, B, C and E each take a title/unit pair, from "503" to "510". The arm group
    ''' of the print page keeps the same letters two codes lower, from "501" to "508".
    ''' </summary>
    Friend Const S_MGamen_OMS1M10_A_TANI As String = "504"
    'B
    Friend Const S_MGamen_OMS1M10_B_TTL As String = "505"
    Friend Const S_MGamen_OMS1M10_B_TANI As String = "506"
    'C
    Friend Const S_MGamen_OMS1M10_C_TTL As String = "507"
    Friend Const S_MGamen_OMS1M10_C_TANI As String = "508"
    'E
    Friend Const S_MGamen_OMS1M10_E_TTL As String = "509"
    Friend Const S_MGamen_OMS1M10_E_TANI As String = "510"

    '材質
    Friend Const S_MGamen_OMS1M10_ZAISITU_TTL As String = "511"
    '密度
    Friend Const S_MGamen_OMS1M10_MITUDO_TTL As String = "512"
    Friend Const S_MGamen_OMS1M10_MITUDO_CAL As String = "513"
    '質量
    Friend Const S_MGamen_OMS1M10_SITURYO_TTL As String = "514"
    Friend Const S_MGamen_OMS1M10_SITURYO_TANI As String = "515"
    '伝達減速
    Friend Const S_MGamen_OMS1M10_DENTATU_GENSOKU_TTL As String = "516"
    '付加トルク
    Friend Const S_MGamen_OMS1M10_HUKATORKU_TTL As String = "517"
    Friend Const S_MGamen_OMS1M10_HUKATORKU_TANI As String = "518"
    '付加慣性モーメント
    Friend Const S_MGamen_OMS1M10_HUKAINERTIA_TTL As String = "519"
    Friend Const S_MGamen_OMS1M10_HUKAINERTIA_TANI As String = "520"
    'その他の慣性
    Friend Const S_MGamen_OMS1M10_OTHER_INERTIA_TTL As String = "521"
    Friend Const S_MGamen_OMS1M10_OTHER_INERTIA_TANI As String = "522"
    '伝達機構
    Friend Const S_MGamen_OMS1M10_DENTATU_TTL As String = "523"
    '計算方式
    Friend Const S_MGamen_OMS1M10_CALC_MODE_TTL As String = "524"
    '伝達機構なし
    Friend Const S_MGamen_OMS1M10_DENTATU_NASI_TTL As String = "525"
    '伝達機構あり
    Friend Const S_MGamen_OMS1M10_DENTATU_ARI_TTL As String = "526"
    ''' <summary>
    ''' Density and mass calculation titles ("527", "528") and the vertical/horizontal titles
    ''' ("529", "530") follow the transmission on/off titles. They are separate from the pictures
    ''' "301" and "302", which carry the same vertical/horizontal names.
    ''' </summary>
    Friend Const S_MGamen_OMS1M10_CALC_MITUDO_TTL As String = "527"
    Friend Const S_MGamen_OMS1M10_CALC_SITURYO_TTL As String = "528"
    Friend Const S_MGamen_OMS1M10_VIRTICAL_TTL As String = "529"
    Friend Const S_MGamen_OMS1M10_HORIZONTAL_TTL As String = "530"
    '留意点エリア
    Friend Const S_MGamen_OMS1M10_DENTATU_COMMENT As String = "531"
    'MOMENT計算結果(危険速度チェック用)メッセージ
    Friend Const S_MGamen_OMS1M10_MOMENT_MESSAGE As String = "532"
    '******************************************************************************

    '******************************************************************************
    'OMS1M11_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    '伝達機構
    Friend Const S_MGamen_OMS1M11_DENTATU_IMG As String = "500"
    ''' <summary>
    ''' M11 follows the M03 and M04 pattern: two images first ("500", "501"), then a wheel group of
    ''' diameter, width, material, density, mass, count and efficiency from "502" to "513".
    ''' </summary>
    Friend Const S_MGamen_OMS1M11_HORIZONTAL_IMG As String = "501"
    'ホイール
    Friend Const S_MGamen_OMS1M11_WHEEL As String = "502"
    '  直径
    Friend Const S_MGamen_OMS1M11_CHOKEI_TTL As String = "503"
    Friend Const S_MGamen_OMS1M11_CHOKEI_TANI As String = "504"
    '   幅
    Friend Const S_MGamen_OMS1M11_HABA_TTL As String = "505"
    Friend Const S_MGamen_OMS1M11_HABA_TANI As String = "506"
    '    材質
    Friend Const S_MGamen_OMS1M11_ZAISITU_TTL As String = "507"
    '   密度
    Friend Const S_MGamen_OMS1M11_MITUDO_TTL As String = "508"
    Friend Const S_MGamen_OMS1M11_MITUDO_CAL As String = "509"
    '    質量
    Friend Const S_MGamen_OMS1M11_SITURYO_TTL As String = "510"
    Friend Const S_MGamen_OMS1M11_SITURYO_TANI As String = "511"
    '   数量
    Friend Const S_MGamen_OMS1M11_KAZU_TTL As String = "512"
    '   効率
    Friend Const S_MGamen_OMS1M11_KOURITU_TTL As String = "513"
    '荷重(質量)(入力欄＋単位のグルーピングに使用)
    Friend Const S_MGamen_OMS1M11_CAR_GROSS_WEIGHT_TTL As String = "514"
    Friend Const S_MGamen_OMS1M11_CAR_GROSS_WEIGHT_TANI As String = "515"
    '外力
    Friend Const S_MGamen_OMS1M11_GAIRYOKU_TTL As String = "516"
    Friend Const S_MGamen_OMS1M11_GAIRYOKU_TANI As String = "517"
    '摩擦係数
    Friend Const S_MGamen_OMS1M11_MASATU_TTL As String = "518"
    '角度
    Friend Const S_MGamen_OMS1M11_KAKUDO_TTL As String = "519"
    Friend Const S_MGamen_OMS1M11_KAKUDO_TANI As String = "520"
    'その他の慣性
    Friend Const S_MGamen_OMS1M11_OTHER_INERTIA_TTL As String = "521"
    Friend Const S_MGamen_OMS1M11_OTHER_INERTIA_TANI As String = "522"
    '伝達減速
    Friend Const S_MGamen_OMS1M11_DENTATU_GENSOKU_TTL As String = "523"
    '付加トルク
    Friend Const S_MGamen_OMS1M11_HUKATORKU_TTL As String = "524"
    Friend Const S_MGamen_OMS1M11_HUKATORKU_TANI As String = "525"
    '付加慣性モーメント
    Friend Const S_MGamen_OMS1M11_HUKAINERTIA_TTL As String = "526"
    Friend Const S_MGamen_OMS1M11_HUKAINERTIA_TANI As String = "527"
    'ホイール
    Friend Const S_MGamen_OMS1M11_WHEEL_CALC_TTL As String = "528"
    '伝達機構
    Friend Const S_MGamen_OMS1M11_DENTATU_TTL As String = "529"
    ''' <summary>
    ''' Wheel density and mass titles sit at "530"/"531", the same codes M03 gives its pulley radio
    ''' titles. Under a different screen ID they name different entries.
    ''' </summary>
    Friend Const S_MGamen_OMS1M11_WHEEL_CALC_DENSITY_TTL As String = "530"
    Friend Const S_MGamen_OMS1M11_WHEEL_CALC_MASS_TTL As String = "531"
    '伝達機構なし
    Friend Const S_MGamen_OMS1M11_DENTATU_NASI_TTL As String = "532"
    '伝達機構あり
    Friend Const S_MGamen_OMS1M11_DENTATU_ARI_TTL As String = "533"
    '留意点エリア
    Friend Const S_MGamen_OMS1M11_DENTATU_COMMENT As String = "534"
    '一次側
    Friend Const S_MGamen_OMS1M11_PRIMARY_SIDE_IMG As String = "535"
    '二次側
    Friend Const S_MGamen_OMS1M11_SECONDARY_SIDE_IMG As String = "536"
    'MOMENT計算結果(危険速度チェック用)メッセージ
    Friend Const S_MGamen_OMS1M11_MOMENT_MESSAGE As String = "537"
    '******************************************************************************

    '******************************************************************************
    'OMS1S01_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    '[付加トルク] 500,501
    Friend Const S_MGamen_OMS1S01_HUKATORKU_TTL As String = "500"
    ''' <summary>
    ''' OMS1S01 numbers its additional torque and inertia entries exactly as OMS1M07 does ("500" to
    ''' "503"). From the speed-pattern title on the two sections diverge: that title is "504" here
    ''' and "506" in M07.
    ''' </summary>
    Friend Const S_MGamen_OMS1S01_HUKATORKU_TANI As String = "501"
    '[付加慣性モーメント]  502,503
    Friend Const S_MGamen_OMS1S01_HUKAINERTIA_TANI As String = "502"
    Friend Const S_MGamen_OMS1S01_HUKAINERTIA_CALC As String = "503"
    'モータスピードパターン
    Friend Const S_MGamen_OMS1S01_ROTATION_SPEED_TTL = "504"
    'min
    Friend Const S_MGamen_OMS1S01_MIN_TTL = "505"
    '移動時間
    Friend Const S_MGamen_OMS1S01_IDOU_JIKAN_TTL = "506"
    'sec
    Friend Const S_MGamen_OMS1S01_SEC_TTL = "507"
    '移動量
    Friend Const S_MGamen_OMS1S01_IDOU_RYO_TTL = "508"
    ''' <summary>
    ''' Travel amount has two unit entries, "509" with an MM suffix and "510" with a DEG suffix. M07
    ''' has a single MM_TTL at "509" instead.
    ''' </summary>
    Friend Const S_MGamen_OMS1S01_IDOU_RYO_TANI_MM = "509"
    Friend Const S_MGamen_OMS1S01_IDOU_RYO_TANI_DEG = "510"
    '加速時間
    Friend Const S_MGamen_OMS1S01_KASOKU_JIKAN_TTL = "511"
    Friend Const S_MGamen_OMS1S01_KASOKU_JIKAN_TANI = "512"
    '減速時間
    Friend Const S_MGamen_OMS1S01_GENSOKU_JIKAN_TTL = "513"
    '停止時間
    Friend Const S_MGamen_OMS1S01_STOP_JIKAN_TTL = "514"
    Friend Const S_MGamen_OMS1S01_STOP_JIKAN_TANI = "515"
    'ワーク
    Friend Const S_MGamen_OMS1S01_WORK_TTL = "516"
    ''' <summary>
    ''' Work and MORTOR titles are "516"/"517". Only blank lines stand between them and the
    ''' calculation-method block; the codes continue at "518".
    ''' </summary>
    Friend Const S_MGamen_OMS1S01_MORTOR_TTL = "517"

    Friend Const S_MGamen_OMS1S01_CALC_METHOD_TTL = "518"
    Friend Const S_MGamen_OMS1S01_WORK_ACCELERATION_AND_DECELERATION_TTL = "519"
    Friend Const S_MGamen_OMS1S01_WORK_SELF_STARTING_TTL = "520"

    Friend Const S_MGamen_OMS1S01_CALC_IDOU_TTL = "521"
    Friend Const S_MGamen_OMS1S01_CALC_SPEED_TTL = "522"


    ''' <summary>
    ''' The speed-pattern comment at "523" is the last code of this section.
    ''' </summary>
    Friend Const S_MGamen_OMS1S01_ROTATION_SPEED_COMMENT = "523"
    '******************************************************************************

    '******************************************************************************
    'OMS1S02_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    'モーター条件
    Friend Const S_MGamen_OMS1S02_MOTOR_JYOKEN_TTL As String = "500"
    '分類
    Friend Const S_MGamen_OMS1S02_BUNRUI_TTL As String = "501"
    ''' <summary>
    ''' OMS1S02 codes "500" to "518" form one dense run. The run covers the conditions and
    ''' classification titles, then MOTOR, COUNT, MOTOR_CHYU, MAX_KAITEN, HUKATORKU and HUKAINERTIA,
    ''' and from "511" to "518" the VOLT, DRIVER, SERIES, GEAR, DENJIB, CABLE and SAFE
    ''' classification titles.
    ''' </summary>
    Friend Const S_MGamen_OMS1S02_MOTOR_TTL As String = "502"
    Friend Const S_MGamen_OMS1S02_COUNT_TTL As String = "503"
    Friend Const S_MGamen_OMS1S02_MOTOR_CHYU As String = "504"
    Friend Const S_MGamen_OMS1S02_MAX_KAITEN_TTL As String = "505"
    Friend Const S_MGamen_OMS1S02_MAX_KAITEN_TANI As String = "506"
    Friend Const S_MGamen_OMS1S02_HUKATORKU_TTL As String = "507"
    Friend Const S_MGamen_OMS1S02_HUKATORKU_TANI As String = "508"
    Friend Const S_MGamen_OMS1S02_HUKAINERTIA_TTL As String = "509"
    Friend Const S_MGamen_OMS1S02_HUKAINERTIA_TANI As String = "510"
    Friend Const S_MGamen_OMS1S02_BUNRUI_VOLT_TTL As String = "511"
    Friend Const S_MGamen_OMS1S02_BUNRUI_DRIVER_TTL As String = "512"
    Friend Const S_MGamen_OMS1S02_BUNRUI_SERIES_TTL As String = "513"
    Friend Const S_MGamen_OMS1S02_BUNRUI_GEAR_TTL As String = "514"
    Friend Const S_MGamen_OMS1S02_BUNRUI_DENJIB_TTL As String = "515"
    Friend Const S_MGamen_OMS1S02_BUNRUI_CABLE_TTL As String = "516"
    Friend Const S_MGamen_OMS1S02_BUNRUI_SAFE_TTL As String = "517"
    ''' <summary>
    ''' The safety classification has a title "517" and a second entry "518" ending in _CHYU, the
    ''' same suffix some mechanism screens use for their other-inertia entries.
    ''' </summary>
    Friend Const S_MGamen_OMS1S02_BUNRUI_SAFE_CHYU As String = "518"
    '******************************************************************************

    '******************************************************************************
    'OMS1S03_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    'Cylinder
    Friend Const S_MGamen_OMS1S03_CYLINDER_IMG As String = "001"
    'HollowCylinder
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_IMG As String = "002"
    'Prism
    Friend Const S_MGamen_OMS1S03_PRISM_IMG As String = "003"
    'LinerMotion
    Friend Const S_MGamen_OMS1S03_LINEAR_MOTION_IMG As String = "004"

    'Cylinder
    Friend Const S_MGamen_OMS1S03_CYLINDER_D_TTL As String = "500"
    ''' <summary>
    ''' Cylinder codes run from "500" to "520", and the hollow cylinder, prism and linear-motion
    ''' blocks continue up to "570". The four shape blocks therefore share one code space on this
    ''' screen instead of restarting per shape.
    ''' </summary>
    Friend Const S_MGamen_OMS1S03_CYLINDER_D_TANI As String = "501"
    Friend Const S_MGamen_OMS1S03_CYLINDER_L_TTL As String = "502"
    Friend Const S_MGamen_OMS1S03_CYLINDER_L_TANI As String = "503"
    Friend Const S_MGamen_OMS1S03_CYLINDER_ZAISITU_TTL As String = "504"
    Friend Const S_MGamen_OMS1S03_CYLINDER_MITUDO_TTL As String = "505"
    Friend Const S_MGamen_OMS1S03_CYLINDER_MITUDO_CAL As String = "506"
    Friend Const S_MGamen_OMS1S03_CYLINDER_SITURYO_TTL As String = "507"
    Friend Const S_MGamen_OMS1S03_CYLINDER_SITURYO_TANI As String = "508"
    Friend Const S_MGamen_OMS1S03_CYLINDER_ECCENTRICITY_TTL As String = "509"
    Friend Const S_MGamen_OMS1S03_CYLINDER_ECCENTRICITY_TANI As String = "510"
    ''' <summary>
    ''' Eccentricity takes three codes, title, unit and a third entry "511" ending in _UMU, with the
    ''' none/present texts later at "515"/"516". The hollow and prism blocks repeat the three at
    ''' "532"–"534" and "555"–"557".
    ''' </summary>
    Friend Const S_MGamen_OMS1S03_CYLINDER_ECCENTRICITY_UMU As String = "511"
    Friend Const S_MGamen_OMS1S03_CYLINDER_KAITEN_TTL As String = "512"
    Friend Const S_MGamen_OMS1S03_CYLINDER_CALC_TTL As String = "513"
    ''' <summary>
    ''' The calculation title "513" has a _TYU partner "514". The hollow block uses "536"/"537" and
    ''' the prism block "559"/"560" for the same pair.
    ''' </summary>
    Friend Const S_MGamen_OMS1S03_CYLINDER_CALC_TYU As String = "514"
    Friend Const S_MGamen_OMS1S03_CYLINDER_ECCENTRICITY_NASI As String = "515"
    Friend Const S_MGamen_OMS1S03_CYLINDER_ECCENTRICITY_ARI As String = "516"
    ''' <summary>
    ''' Axis titles X and Y, "517"/"518", come after the eccentricity options. Each shape block then
    ''' ends with its density and mass calculation titles, "519"/"520" here.
    ''' </summary>
    Friend Const S_MGamen_OMS1S03_CYLINDER_KAITEN_X_TTL As String = "517"
    Friend Const S_MGamen_OMS1S03_CYLINDER_KAITEN_Y_TTL As String = "518"
    Friend Const S_MGamen_OMS1S03_CYLINDER_CALC_MITUDO_TTL As String = "519"
    Friend Const S_MGamen_OMS1S03_CYLINDER_CALC_SITURYO_TTL As String = "520"
    'HollowCylinder
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_D1_TTL As String = "521"
    ''' <summary>
    ''' The hollow cylinder block, "521" to "543", has the cylinder layout with one more diameter
    ''' pair, so it is exactly two codes longer: 23 codes against 21.
    ''' </summary>
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_D1_TANI As String = "522"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_D2_TTL As String = "523"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_D2_TANI As String = "524"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_L_TTL As String = "525"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_L_TANI As String = "526"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_ZAISITU_TTL As String = "527"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_MITUDO_TTL As String = "528"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_MITUDO_CAL As String = "529"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_SITURYO_TTL As String = "530"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_SITURYO_TANI As String = "531"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_ECCENTRICITY_TTL As String = "532"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_ECCENTRICITY_TANI As String = "533"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_ECCENTRICITY_UMU As String = "534"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_KAITEN_TTL As String = "535"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_CALC_TTL As String = "536"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_CALC_TYU As String = "537"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_ECCENTRICITY_NASI As String = "538"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_ECCENTRICITY_ARI As String = "539"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_KAITEN_X_TTL As String = "540"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_KAITEN_Y_TTL As String = "541"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_CALC_MITUDO_TTL As String = "542"
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_CALC_SITURYO_TTL As String = "543"

    'Prism
    Friend Const S_MGamen_OMS1S03_PRISM_A_TTL As String = "544"
    ''' <summary>
    ''' The prism block, "544" to "566", uses three dimension pairs A, B and C in place of the
    ''' diameters and length, which gives 23 codes like the hollow block.
    ''' </summary>
    Friend Const S_MGamen_OMS1S03_PRISM_A_TANI As String = "545"
    Friend Const S_MGamen_OMS1S03_PRISM_B_TTL As String = "546"
    Friend Const S_MGamen_OMS1S03_PRISM_B_TANI As String = "547"
    Friend Const S_MGamen_OMS1S03_PRISM_C_TTL As String = "548"
    Friend Const S_MGamen_OMS1S03_PRISM_C_TANI As String = "549"
    Friend Const S_MGamen_OMS1S03_PRISM_ZAISITU_TTL As String = "550"
    Friend Const S_MGamen_OMS1S03_PRISM_MITUDO_TTL As String = "551"
    Friend Const S_MGamen_OMS1S03_PRISM_MITUDO_CAL As String = "552"
    Friend Const S_MGamen_OMS1S03_PRISM_SITURYO_TTL As String = "553"
    Friend Const S_MGamen_OMS1S03_PRISM_SITURYO_TANI As String = "554"
    Friend Const S_MGamen_OMS1S03_PRISM_ECCENTRICITY_TTL As String = "555"
    Friend Const S_MGamen_OMS1S03_PRISM_ECCENTRICITY_TANI As String = "556"
    Friend Const S_MGamen_OMS1S03_PRISM_ECCENTRICITY_UMU As String = "557"
    Friend Const S_MGamen_OMS1S03_PRISM_KAITEN_TTL As String = "558"
    Friend Const S_MGamen_OMS1S03_PRISM_CALC_TTL As String = "559"
    Friend Const S_MGamen_OMS1S03_PRISM_CALC_TYU As String = "560"
    Friend Const S_MGamen_OMS1S03_PRISM_ECCENTRICITY_NASI As String = "561"
    Friend Const S_MGamen_OMS1S03_PRISM_ECCENTRICITY_ARI As String = "562"
    Friend Const S_MGamen_OMS1S03_PRISM_KAITEN_X_TTL As String = "563"
    Friend Const S_MGamen_OMS1S03_PRISM_KAITEN_Y_TTL As String = "564"
    Friend Const S_MGamen_OMS1S03_PRISM_CALC_MITUDO_TTL As String = "565"
    Friend Const S_MGamen_OMS1S03_PRISM_CALC_SITURYO_TTL As String = "566"

    'LinerMotion
    Friend Const S_MGamen_OMS1S03_LINEAR_MOTION_IDOU_TTL As String = "567"
    ''' <summary>
    ''' Linear motion takes only a travel pair and a mass pair, "567" to "570".
    ''' </summary>
    Friend Const S_MGamen_OMS1S03_LINEAR_MOTION_IDOU_TANI As String = "568"
    Friend Const S_MGamen_OMS1S03_LINEAR_MOTION_SITURYO_TTL As String = "569"
    Friend Const S_MGamen_OMS1S03_LINEAR_MOTION_SITURYO_TANI As String = "570"
    '計算結果：
    Friend Const S_MGamen_OMS1S03_CALC_RSLT_TTL As String = "571"
    ''' <summary>
    ''' The result title "571" and the inertia title/_CAL pair "572"/"573" appear once in this
    ''' section, not once per shape block.
    ''' </summary>
    Friend Const S_MGamen_OMS1S03_CALC_RSLT_INERTIA_TTL As String = "572"
    Friend Const S_MGamen_OMS1S03_CALC_RSLT_INERTIA_CAL As String = "573"
    'TAB
    Friend Const S_MGamen_OMS1S03_TAB_CYLINDER_TTL As String = "574"
    ''' <summary>
    ''' Tab titles "574"–"577" follow the Cylinder, HollowCylinder, Prism and LinearMotion order of
    ''' the image codes "001"–"004". That is also the order of CYLINDER through LINEAR_MOTION in
    ''' ENUM_OTHER_INERTIA_TYPE, values 1 to 4.
    ''' </summary>
    Friend Const S_MGamen_OMS1S03_TAB_HOLLOWCYLINDER_TTL As String = "575"
    Friend Const S_MGamen_OMS1S03_TAB_RECTANGUL_TTL As String = "576"
    Friend Const S_MGamen_OMS1S03_TAB_LINEAR_TTL As String = "577"

    '円柱 No.%1
    Friend Const S_MGamen_OMS1S03_CYLINDER_NUMBER_TTL As String = "578"
    '中空円柱 No.%1
    Friend Const S_MGamen_OMS1S03_HOLLOW_CYLINDER_NUMBER_TTL As String = "579"
    '角柱 No.%1
    Friend Const S_MGamen_OMS1S03_PRISM_NUMBER_TTL As String = "580"
    '直動体 No.%1
    Friend Const S_MGamen_OMS1S03_LINEAR_NUMBER_TTL As String = "581"

    '******************************************************************************

    '******************************************************************************
    'OMS1S04_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    'ソフトバージョン
    Friend Const S_MGamen_OMS1S04_SOFT_VER_TTL As String = "500"
    ''' <summary>
    ''' Three numbered text codes, "501" to "503", sit between the version title "500" and the
    ''' contact title "504".
    ''' </summary>
    Friend Const S_MGamen_OMS1S04_STR_1 As String = "501"
    Friend Const S_MGamen_OMS1S04_STR_2 As String = "502"
    Friend Const S_MGamen_OMS1S04_STR_3 As String = "503"
    '問い合わせ
    Friend Const S_MGamen_OMS1S04_CONTACT_TTL As String = "504"
    'ソフトウェア組込先
    Friend Const S_MGamen_OMS1S04_SOFT_ASSEMBLY_TTL As String = "505"
    '******************************************************************************

    '******************************************************************************
    'OMS1S05_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    Friend Const S_MGamen_OMS1S05_FD_FILL As String = "500"
    '******************************************************************************

    '******************************************************************************
    'OMS1S08_ID
    '(表示名,)
    '******************************************************************************
    'お客様名（計算機出力）
    Friend Const S_MGamen_OMS1S08_CLIENT_NAME_TTL As String = "500"
    '備考（計算機出力）
    Friend Const S_MGamen_OMS1S08_BIKOU_TTL As String = "501"
    ''' <summary>
    ''' Remarks have a title "501" and a second entry "502" ending in _CHYU; the customer name at
    ''' "500" has only a title.
    ''' </summary>
    Friend Const S_MGamen_OMS1S08_BIKOU_CHYU As String = "502"
    '******************************************************************************

    '******************************************************************************
    'OMS1S09_ID
    '(表示名,)
    '******************************************************************************
    '出力範囲
    Friend Const S_MGamen_OMS1S09_PRINT_AREA_TTL As String = "500"
    '出力部数
    Friend Const S_MGamen_OMS1S09_PRINT_NUM_TTL As String = "501"
    '全て
    Friend Const S_MGamen_OMS1S09_PRINT_ALL_TTL As String = "502"
    'カバー
    Friend Const S_MGamen_OMS1S09_PRINT_COVER_TTL As String = "503"
    '選択結果
    Friend Const S_MGamen_OMS1S09_PRINT_CHOICE_TTL As String = "504"
    '計算結果/計算過程
    Friend Const S_MGamen_OMS1S09_PRINT_CALC_RSLT_TTL As String = "505"
    '******************************************************************************

    '******************************************************************************
    'OMS1S10_ID
    '(表示名,)
    '******************************************************************************
    'プーリー1の直径（長さ）
    Friend Const S_MGamen_OMS1S10_PULLEY1_CHOKEI_TTL As String = "500"
    'プーリー2の直径（長さ）
    Friend Const S_MGamen_OMS1S10_PULLEY2_CHOKEI_TTL As String = "501"
    'プーリー1の厚さ
    Friend Const S_MGamen_OMS1S10_PULLEY1_THICKNESS_TTL As String = "502"
    'プーリー2の厚さ
    Friend Const S_MGamen_OMS1S10_PULLEY2_THICKNESS_TTL As String = "503"
    'プーリー1の材質(密度)
    Friend Const S_MGamen_OMS1S10_PULLEY1_MATERIAL_DENSITY_TTL As String = "504"
    'プーリー2の材質(密度)
    Friend Const S_MGamen_OMS1S10_PULLEY2_MATERIAL_DENSITY_TTL As String = "505"
    'プーリー1の質量
    Friend Const S_MGamen_OMS1S10_PULLEY1_MASS_TTL As String = "506"
    'プーリー2の質量
    Friend Const S_MGamen_OMS1S10_PULLEY2_MASS_TTL As String = "507"
    '質量(ベルト)
    Friend Const S_MGamen_OMS1S10_BELT_TTL As String = "508"
    '効率
    Friend Const S_MGamen_OMS1S10_EFFICIENCY_TTL As String = "509"
    'プーリー1の歯数
    Friend Const S_MGamen_OMS1S10_PULLEY1_TEETH_TTL As String = "510"
    'プーリー2の歯数
    Friend Const S_MGamen_OMS1S10_PULLEY2_TEETH_TTL As String = "511"
    'プーリー1の直径（長さ）の単位
    Friend Const S_MGamen_OMS1S10_PULLEY1_CHOKEI_TANI As String = "512"
    'プーリー2の直径（長さ）の単位
    Friend Const S_MGamen_OMS1S10_PULLEY2_CHOKEI_TANI As String = "513"
    'プーリー1の厚さの単位
    Friend Const S_MGamen_OMS1S10_PULLEY1_THICKNESS_TANI As String = "514"
    'プーリー2の厚さの単位
    Friend Const S_MGamen_OMS1S10_PULLEY2_THICKNESS_TANI As String = "515"
    'プーリー1の材質(密度)の単位
    Friend Const S_MGamen_OMS1S10_PULLEY1_MATERIAL_DENSITY_TANI As String = "516"
    'プーリー2の材質(密度)の単位
    Friend Const S_MGamen_OMS1S10_PULLEY2_MATERIAL_DENSITY_TANI As String = "517"
    'プーリー1の質量の単位
    Friend Const S_MGamen_OMS1S10_PULLEY1_MASS_TANI As String = "518"
    'プーリー2の質量の単位
    Friend Const S_MGamen_OMS1S10_PULLEY2_MASS_TANI As String = "519"
    '質量(ベルト)の単位
    Friend Const S_MGamen_OMS1S10_BELT_TANI As String = "520"
    '効率の単位
    Friend Const S_MGamen_OMS1S10_EFFICIENCY_TANI As String = "521"
    'プーリー1の歯数の単位
    Friend Const S_MGamen_OMS1S10_PULLEY1_TEETH_TANI As String = "522"
    'プーリー2の歯数の単位
    Friend Const S_MGamen_OMS1S10_PULLEY2_TEETH_TANI As String = "523"
    '計算モード1
    Friend Const S_MGamen_OMS1S10_CALC1_GRP_TTL As String = "524"
    'プーリーの質量からプーリーの密度を算出の名称
    Friend Const S_MGamen_OMS1S10_MASS_RDO_TTL As String = "525"
    'プーリーの密度からプーリーの質量を算出の名称
    Friend Const S_MGamen_OMS1S10_DENSITY_RDO_TTL As String = "526"
    '計算モード2
    Friend Const S_MGamen_OMS1S10_CALC2_GRP_TTL As String = "527"
    '減速比で大きさを変える場合の名称
    Friend Const S_MGamen_OMS1S10_SIZE_REDUCTION_SPEED_RDO_TTL As String = "528"
    '歯数で回転数に応じた大きさを変える場合の名称
    Friend Const S_MGamen_OMS1S10_TEETH_DECELERATION_RDO_TTL As String = "529"
    '伝達機構
    Friend Const S_MGamen_OMS1S10_INERTIA_GRP_TTL As String = "530"
    '慣性モーメント
    Friend Const S_MGamen_OMS1S10_INERTIA_TTL As String = "531"
    '減速比
    Friend Const S_MGamen_OMS1S10_REDUCTION_RATIO_GRP_TTLI As String = "532"
    'MOMENT計算結果(危険速度チェック用)メッセージ
    Friend Const S_MGamen_OMS1S10_MOMENT_MESSAGE As String = "533"
    '******************************************************************************

    '******************************************************************************
    'OMS1S11_ID
    '(表示名,)
    '******************************************************************************
    '慣性モーメントの計算方法1
    Friend Const S_MGamen_OMS1S11_INERTIA1_GRP_TTL As String = "500"
    'Cylinder
    Friend Const S_MGamen_OMS1S11_INERTIA1_CYLINDER_RDO_TTL As String = "501"
    'Hollow_Cylinder
    Friend Const S_MGamen_OMS1S11_INERTIA1_HOLLOW_CYLINDER_RDO_TTL As String = "502"
    'Rectangular_pillar
    Friend Const S_MGamen_OMS1S11_INERTIA1_RECTANGL_PILLAR_RDO_TTL As String = "503"
    'LinearMotion
    Friend Const S_MGamen_OMS1S11_INERTIA1_LINEAR_MOTION_RDO_TTL As String = "504"
    'Direct_Input
    Friend Const S_MGamen_OMS1S11_INERTIA1_DIRECT_INPUT_RDO_TTL As String = "505"
    'キログラム平方ミリメートル
    Friend Const S_MGamen_OMS1S11_INERTIA1_TANI As String = "506"
    '慣性モーメントの計算方法2
    Friend Const S_MGamen_OMS1S11_INERTIA2_GRP_TTL As String = "507"
    'Cylinder
    Friend Const S_MGamen_OMS1S11_INERTIA2_CYLINDER_RDO_TTL As String = "508"
    'Hollow_Cylinder
    Friend Const S_MGamen_OMS1S11_INERTIA2_HOLLOW_CYLINDER_RDO_TTL As String = "509"
    'Rectangular_pillar
    Friend Const S_MGamen_OMS1S11_INERTIA2_RECTANGL_PILLAR_RDO_TTL As String = "510"
    'LinearMotion
    Friend Const S_MGamen_OMS1S11_INERTIA2_LINEAR_MOTION_RDO_TTL As String = "511"
    'Direct_Input
    Friend Const S_MGamen_OMS1S11_INERTIA2_DIRECT_INPUT_RDO_TTL As String = "512"
    'キログラム平方ミリメートル
    Friend Const S_MGamen_OMS1S11_INERTIA2_TANI As String = "513"
    '慣性モーメントの計算方法3
    Friend Const S_MGamen_OMS1S11_INERTIA3_GRP_TTL As String = "514"
    'Cylinder
    Friend Const S_MGamen_OMS1S11_INERTIA3_CYLINDER_RDO_TTL As String = "515"
    'Hollow_Cylinder
    Friend Const S_MGamen_OMS1S11_INERTIA3_HOLLOW_CYLINDER_RDO_TTL As String = "516"
    'Rectangular_pillar
    Friend Const S_MGamen_OMS1S11_INERTIA3_RECTANGL_PILLAR_RDO_TTL As String = "517"
    'LinearMotion
    Friend Const S_MGamen_OMS1S11_INERTIA3_LINEAR_MOTION_RDO_TTL As String = "518"
    'Direct_Input
    Friend Const S_MGamen_OMS1S11_INERTIA3_DIRECT_INPUT_RDO_TTL As String = "519"
    'キログラム平方ミリメートル
    Friend Const S_MGamen_OMS1S11_INERTIA3_TANI As String = "520"
    '慣性モーメントの計算方法4
    Friend Const S_MGamen_OMS1S11_INERTIA4_GRP_TTL As String = "521"
    'Cylinder
    Friend Const S_MGamen_OMS1S11_INERTIA4_CYLINDER_RDO_TTL As String = "522"
    'Hollow_Cylinder
    Friend Const S_MGamen_OMS1S11_INERTIA4_HOLLOW_CYLINDER_RDO_TTL As String = "523"
    'Rectangular_pillar
    Friend Const S_MGamen_OMS1S11_INERTIA4_RECTANGL_PILLAR_RDO_TTL As String = "524"
    'LinearMotion
    Friend Const S_MGamen_OMS1S11_INERTIA4_LINEAR_MOTION_RDO_TTL As String = "525"
    'Direct_Input
    Friend Const S_MGamen_OMS1S11_INERTIA4_DIRECT_INPUT_RDO_TTL As String = "526"
    'キログラム平方ミリメートル
    Friend Const S_MGamen_OMS1S11_INERTIA4_TANI As String = "527"
    '慣性モーメントの計算方法5
    Friend Const S_MGamen_OMS1S11_INERTIA5_GRP_TTL As String = "528"
    'Cylinder
    Friend Const S_MGamen_OMS1S11_INERTIA5_CYLINDER_RDO_TTL As String = "529"
    'Hollow_Cylinder
    Friend Const S_MGamen_OMS1S11_INERTIA5_HOLLOW_CYLINDER_RDO_TTL As String = "530"
    'Rectangular_pillar
    Friend Const S_MGamen_OMS1S11_INERTIA5_RECTANGL_PILLAR_RDO_TTL As String = "531"
    'LinearMotion
    Friend Const S_MGamen_OMS1S11_INERTIA5_LINEAR_MOTION_RDO_TTL As String = "532"
    'Direct_Input
    Friend Const S_MGamen_OMS1S11_INERTIA5_DIRECT_INPUT_RDO_TTL As String = "533"
    'キログラム平方ミリメートル
    Friend Const S_MGamen_OMS1S11_INERTIA5_TANI As String = "534"
    'その他の慣性
    Friend Const S_MGamen_OMS1S11_OTHER_INERTIA_TTL As String = "535"
    'キログラム平方ミリメートル
    Friend Const S_MGamen_OMS1S11_OTHER_INERTIA_TANI As String = "536"
    '慣性モーメントの計算方法1
    '   伝達機構
    Friend Const S_MGamen_OMS1S11_INERTIA1_DENTATU As String = "537"
    '   一次側
    Friend Const S_MGamen_OMS1S11_INERTIA1_PRIMARY_SIDE As String = "538"
    '   二次側
    Friend Const S_MGamen_OMS1S11_INERTIA1_SECONDARY_SIDE As String = "539"
    '慣性モーメントの計算方法2
    '   伝達機構
    Friend Const S_MGamen_OMS1S11_INERTIA2_DENTATU As String = "540"
    '   一次側
    Friend Const S_MGamen_OMS1S11_INERTIA2_PRIMARY_SIDE As String = "541"
    '   二次側
    Friend Const S_MGamen_OMS1S11_INERTIA2_SECONDARY_SIDE As String = "542"

    '慣性モーメントの計算方法3
    '   伝達機構
    Friend Const S_MGamen_OMS1S11_INERTIA3_DENTATU As String = "543"
    '   一次側
    Friend Const S_MGamen_OMS1S11_INERTIA3_PRIMARY_SIDE As String = "544"
    '   二次側
    Friend Const S_MGamen_OMS1S11_INERTIA3_SECONDARY_SIDE As String = "545"

    '慣性モーメントの計算方法4
    '   伝達機構
    Friend Const S_MGamen_OMS1S11_INERTIA4_DENTATU As String = "546"
    '   一次側
    Friend Const S_MGamen_OMS1S11_INERTIA4_PRIMARY_SIDE As String = "547"
    '   二次側
    Friend Const S_MGamen_OMS1S11_INERTIA4_SECONDARY_SIDE As String = "548"

    '慣性モーメントの計算方法5
    '   伝達機構
    Friend Const S_MGamen_OMS1S11_INERTIA5_DENTATU As String = "549"
    '   一次側
    Friend Const S_MGamen_OMS1S11_INERTIA5_PRIMARY_SIDE As String = "550"
    '   二次側
    Friend Const S_MGamen_OMS1S11_INERTIA5_SECONDARY_SIDE As String = "551"

    '慣性モーメント　メッセージ
    Friend Const S_MGamen_OMS1S11_INERTIA_MESSAGE As String = "552"
    '******************************************************************************

    '******************************************************************************
    'OMS1S12_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    '[トルク計算値]  質量
    Friend Const S_MGamen_OMS1S12_SITURYO_TTL As String = "500"
    ''' <summary>
    ''' OMS1S12 starts with the mass pair "500"/"501" and the turning-radius pair "502"/"503". The
    ''' friction coefficient at "504" has no unit, and the two group titles follow only at "505" and
    ''' "506", after the inputs.
    ''' </summary>
    Friend Const S_MGamen_OMS1S12_SITURYO_TANI As String = "501"
    '   旋回_半径
    Friend Const S_MGamen_OMS1S12_TURNING_RADIUS_TTL As String = "502"
    Friend Const S_MGamen_OMS1S12_TURNING_RADIUS_TANI As String = "503"
    '    摩擦係数
    Friend Const S_MGamen_OMS1S12_COEFFICIENT_TTL As String = "504"

    '[トルク計算値]
    Friend Const S_MGamen_OMS1S12_TORQUE_CALC_GRP_TTL As String = "505"

    '[トルクデータ]
    Friend Const S_MGamen_OMS1S12_TORQUE_DATA_GRP_TTL As String = "506"

    '     計算値を使用する
    Friend Const S_MGamen_OMS1S12_TORQUE_CALC_RDO_TTL As String = "507"

    '     直接入力する
    Friend Const S_MGamen_OMS1S12_TORQUE_DIRECT_RDO_TTL As String = "508"
    ''' <summary>
    ''' The torque-data unit "509" follows the direct-input radio "508", and the torque comment
    ''' "510" ends the section.
    ''' </summary>
    Friend Const S_MGamen_OMS1S12_TORQUE_DATA_TANI As String = "509"
    Friend Const S_MGamen_OMS1S12_TORQUE_COMMENT As String = "510"
    '******************************************************************************

    '******************************************************************************
    'OMS1S13_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    'Cylinder
    Friend Const S_MGamen_OMS1S13_CYLINDER_IMG As String = "001"
    'HollowCylinder
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_IMG As String = "002"
    'Prism
    Friend Const S_MGamen_OMS1S13_PRISM_IMG As String = "003"

    'Cylinder
    Friend Const S_MGamen_OMS1S13_CYLINDER_D_TTL As String = "500"
    ''' <summary>
    ''' OMS1S13 shares the image codes and its first nine cylinder codes, "500" to "508", with
    ''' OMS1S03 and OMS1S14, but not what follows. Its axis title is "511" where OMS1S14 uses "512",
    ''' so the two screens cannot swap constants past "508".
    ''' </summary>
    Friend Const S_MGamen_OMS1S13_CYLINDER_D_TANI As String = "501"
    Friend Const S_MGamen_OMS1S13_CYLINDER_L_TTL As String = "502"
    Friend Const S_MGamen_OMS1S13_CYLINDER_L_TANI As String = "503"
    Friend Const S_MGamen_OMS1S13_CYLINDER_ZAISITU_TTL As String = "504"
    Friend Const S_MGamen_OMS1S13_CYLINDER_MITUDO_TTL As String = "505"
    Friend Const S_MGamen_OMS1S13_CYLINDER_MITUDO_CAL As String = "506"
    Friend Const S_MGamen_OMS1S13_CYLINDER_SITURYO_TTL As String = "507"
    Friend Const S_MGamen_OMS1S13_CYLINDER_SITURYO_TANI As String = "508"
    ''' <summary>
    ''' No constant in OMS1S13 uses "509" or "510"; the cylinder codes jump from "508" to "511". The
    ''' hollow and prism blocks jump likewise, from "527" to "530" and from "546" to "549", so the
    ''' section's codes are not one contiguous range.
    ''' </summary>
    Friend Const S_MGamen_OMS1S13_CYLINDER_KAITEN_TTL As String = "511"
    Friend Const S_MGamen_OMS1S13_CYLINDER_CALC_TTL As String = "512"
    Friend Const S_MGamen_OMS1S13_CYLINDER_KAITEN_X_TTL As String = "513"
    Friend Const S_MGamen_OMS1S13_CYLINDER_KAITEN_Y_TTL As String = "514"
    Friend Const S_MGamen_OMS1S13_CYLINDER_CALC_MITUDO_TTL As String = "515"
    Friend Const S_MGamen_OMS1S13_CYLINDER_CALC_SITURYO_TTL As String = "516"
    'HollowCylinder
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_D1_TTL As String = "517"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_D1_TANI As String = "518"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_D2_TTL As String = "519"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_D2_TANI As String = "520"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_L_TTL As String = "521"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_L_TANI As String = "522"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_ZAISITU_TTL As String = "523"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_MITUDO_TTL As String = "524"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_MITUDO_CAL As String = "525"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_SITURYO_TTL As String = "526"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_SITURYO_TANI As String = "527"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_KAITEN_TTL As String = "530"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_CALC_TTL As String = "531"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_KAITEN_X_TTL As String = "532"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_KAITEN_Y_TTL As String = "533"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_CALC_MITUDO_TTL As String = "534"
    Friend Const S_MGamen_OMS1S13_HOLLOW_CYLINDER_CALC_SITURYO_TTL As String = "535"

    'Prism
    Friend Const S_MGamen_OMS1S13_PRISM_A_TTL As String = "536"
    Friend Const S_MGamen_OMS1S13_PRISM_A_TANI As String = "537"
    Friend Const S_MGamen_OMS1S13_PRISM_B_TTL As String = "538"
    Friend Const S_MGamen_OMS1S13_PRISM_B_TANI As String = "539"
    Friend Const S_MGamen_OMS1S13_PRISM_C_TTL As String = "540"
    Friend Const S_MGamen_OMS1S13_PRISM_C_TANI As String = "541"
    Friend Const S_MGamen_OMS1S13_PRISM_ZAISITU_TTL As String = "542"
    Friend Const S_MGamen_OMS1S13_PRISM_MITUDO_TTL As String = "543"
    Friend Const S_MGamen_OMS1S13_PRISM_MITUDO_CAL As String = "544"
    Friend Const S_MGamen_OMS1S13_PRISM_SITURYO_TTL As String = "545"
    Friend Const S_MGamen_OMS1S13_PRISM_SITURYO_TANI As String = "546"
    Friend Const S_MGamen_OMS1S13_PRISM_KAITEN_TTL As String = "549"
    Friend Const S_MGamen_OMS1S13_PRISM_CALC_TTL As String = "550"
    Friend Const S_MGamen_OMS1S13_PRISM_KAITEN_X_TTL As String = "551"
    Friend Const S_MGamen_OMS1S13_PRISM_KAITEN_Y_TTL As String = "552"
    Friend Const S_MGamen_OMS1S13_PRISM_CALC_MITUDO_TTL As String = "553"
    Friend Const S_MGamen_OMS1S13_PRISM_CALC_SITURYO_TTL As String = "554"

    'LinearMotion
    Friend Const S_MGamen_OMS1S13_LINEAR_MOTION_IDOU_TTL As String = "555"
    ''' <summary>
    ''' The linear-motion codes "555" to "558" and the result codes "559" to "561" run on without
    ''' gaps after the prism block ends at "554".
    ''' </summary>
    Friend Const S_MGamen_OMS1S13_LINEAR_MOTION_IDOU_TANI As String = "556"
    Friend Const S_MGamen_OMS1S13_LINEAR_MOTION_SITURYO_TTL As String = "557"
    Friend Const S_MGamen_OMS1S13_LINEAR_MOTION_SITURYO_TANI As String = "558"
    '計算結果：
    Friend Const S_MGamen_OMS1S13_CALC_RSLT_TTL As String = "559"
    Friend Const S_MGamen_OMS1S13_CALC_RSLT_INERTIA_TTL As String = "560"
    Friend Const S_MGamen_OMS1S13_CALC_RSLT_INERTIA_CAL As String = "561"
    'TAB
    Friend Const S_MGamen_OMS1S13_TAB_CYLINDER_TTL As String = "562"
    Friend Const S_MGamen_OMS1S13_TAB_HOLLOWCYLINDER_TTL As String = "563"
    Friend Const S_MGamen_OMS1S13_TAB_RECTANGUL_TTL As String = "564"
    ''' <summary>
    ''' Tab titles "562" to "565" keep the shape order of OMS1S03, and the note entry "566" closes
    ''' the section.
    ''' </summary>
    Friend Const S_MGamen_OMS1S13_TAB_LINEAR_TTL As String = "565"
    '留意点
    Friend Const S_MGamen_OMS1S13_COMMENT As String = "566"
    '******************************************************************************

    '******************************************************************************
    'OMS1S14_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    'Cylinder
    Friend Const S_MGamen_OMS1S14_CYLINDER_IMG As String = "001"
    'HollowCylinder
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_IMG As String = "002"
    'Prism
    Friend Const S_MGamen_OMS1S14_PRISM_IMG As String = "003"
    'LinearMotion
    Friend Const S_MGamen_OMS1S14_LINEAR_MOTION_IMG As String = "004"

    'Cylinder
    Friend Const S_MGamen_OMS1S14_CYLINDER_D_TTL As String = "500"
    ''' <summary>
    ''' OMS1S14 repeats OMS1S03 code for code, from the images "001"–"004" through the numbered
    ''' titles "578"–"581". A constant of one screen has the same value as its namesake in the
    ''' other, and only the screen ID decides which screen's entry is meant.
    ''' </summary>
    Friend Const S_MGamen_OMS1S14_CYLINDER_D_TANI As String = "501"
    Friend Const S_MGamen_OMS1S14_CYLINDER_L_TTL As String = "502"
    Friend Const S_MGamen_OMS1S14_CYLINDER_L_TANI As String = "503"
    Friend Const S_MGamen_OMS1S14_CYLINDER_ZAISITU_TTL As String = "504"
    Friend Const S_MGamen_OMS1S14_CYLINDER_MITUDO_TTL As String = "505"
    Friend Const S_MGamen_OMS1S14_CYLINDER_MITUDO_CAL As String = "506"
    Friend Const S_MGamen_OMS1S14_CYLINDER_SITURYO_TTL As String = "507"
    Friend Const S_MGamen_OMS1S14_CYLINDER_SITURYO_TANI As String = "508"
    Friend Const S_MGamen_OMS1S14_CYLINDER_ECCENTRICITY_TTL As String = "509"
    Friend Const S_MGamen_OMS1S14_CYLINDER_ECCENTRICITY_TANI As String = "510"
    Friend Const S_MGamen_OMS1S14_CYLINDER_ECCENTRICITY_UMU As String = "511"
    Friend Const S_MGamen_OMS1S14_CYLINDER_KAITEN_TTL As String = "512"
    Friend Const S_MGamen_OMS1S14_CYLINDER_CALC_TTL As String = "513"
    Friend Const S_MGamen_OMS1S14_CYLINDER_CALC_TYU As String = "514"
    Friend Const S_MGamen_OMS1S14_CYLINDER_ECCENTRICITY_NASI As String = "515"
    Friend Const S_MGamen_OMS1S14_CYLINDER_ECCENTRICITY_ARI As String = "516"
    Friend Const S_MGamen_OMS1S14_CYLINDER_KAITEN_X_TTL As String = "517"
    Friend Const S_MGamen_OMS1S14_CYLINDER_KAITEN_Y_TTL As String = "518"
    Friend Const S_MGamen_OMS1S14_CYLINDER_CALC_MITUDO_TTL As String = "519"
    Friend Const S_MGamen_OMS1S14_CYLINDER_CALC_SITURYO_TTL As String = "520"
    'HollowCylinder
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_D1_TTL As String = "521"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_D1_TANI As String = "522"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_D2_TTL As String = "523"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_D2_TANI As String = "524"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_L_TTL As String = "525"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_L_TANI As String = "526"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_ZAISITU_TTL As String = "527"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_MITUDO_TTL As String = "528"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_MITUDO_CAL As String = "529"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_SITURYO_TTL As String = "530"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_SITURYO_TANI As String = "531"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_ECCENTRICITY_TTL As String = "532"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_ECCENTRICITY_TANI As String = "533"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_ECCENTRICITY_UMU As String = "534"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_KAITEN_TTL As String = "535"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_CALC_TTL As String = "536"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_CALC_TYU As String = "537"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_ECCENTRICITY_NASI As String = "538"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_ECCENTRICITY_ARI As String = "539"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_KAITEN_X_TTL As String = "540"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_KAITEN_Y_TTL As String = "541"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_CALC_MITUDO_TTL As String = "542"
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_CALC_SITURYO_TTL As String = "543"

    'Prism
    Friend Const S_MGamen_OMS1S14_PRISM_A_TTL As String = "544"
    Friend Const S_MGamen_OMS1S14_PRISM_A_TANI As String = "545"
    Friend Const S_MGamen_OMS1S14_PRISM_B_TTL As String = "546"
    Friend Const S_MGamen_OMS1S14_PRISM_B_TANI As String = "547"
    Friend Const S_MGamen_OMS1S14_PRISM_C_TTL As String = "548"
    Friend Const S_MGamen_OMS1S14_PRISM_C_TANI As String = "549"
    Friend Const S_MGamen_OMS1S14_PRISM_ZAISITU_TTL As String = "550"
    Friend Const S_MGamen_OMS1S14_PRISM_MITUDO_TTL As String = "551"
    Friend Const S_MGamen_OMS1S14_PRISM_MITUDO_CAL As String = "552"
    Friend Const S_MGamen_OMS1S14_PRISM_SITURYO_TTL As String = "553"
    Friend Const S_MGamen_OMS1S14_PRISM_SITURYO_TANI As String = "554"
    Friend Const S_MGamen_OMS1S14_PRISM_ECCENTRICITY_TTL As String = "555"
    Friend Const S_MGamen_OMS1S14_PRISM_ECCENTRICITY_TANI As String = "556"
    Friend Const S_MGamen_OMS1S14_PRISM_ECCENTRICITY_UMU As String = "557"
    Friend Const S_MGamen_OMS1S14_PRISM_KAITEN_TTL As String = "558"
    Friend Const S_MGamen_OMS1S14_PRISM_CALC_TTL As String = "559"
    Friend Const S_MGamen_OMS1S14_PRISM_CALC_TYU As String = "560"
    Friend Const S_MGamen_OMS1S14_PRISM_ECCENTRICITY_NASI As String = "561"
    Friend Const S_MGamen_OMS1S14_PRISM_ECCENTRICITY_ARI As String = "562"
    Friend Const S_MGamen_OMS1S14_PRISM_KAITEN_X_TTL As String = "563"
    Friend Const S_MGamen_OMS1S14_PRISM_KAITEN_Y_TTL As String = "564"
    Friend Const S_MGamen_OMS1S14_PRISM_CALC_MITUDO_TTL As String = "565"
    Friend Const S_MGamen_OMS1S14_PRISM_CALC_SITURYO_TTL As String = "566"

    'LinerMotion
    Friend Const S_MGamen_OMS1S14_LINEAR_MOTION_IDOU_TTL As String = "567"
    Friend Const S_MGamen_OMS1S14_LINEAR_MOTION_IDOU_TANI As String = "568"
    Friend Const S_MGamen_OMS1S14_LINEAR_MOTION_SITURYO_TTL As String = "569"
    Friend Const S_MGamen_OMS1S14_LINEAR_MOTION_SITURYO_TANI As String = "570"
    '計算結果：
    Friend Const S_MGamen_OMS1S14_CALC_RSLT_TTL As String = "571"
    Friend Const S_MGamen_OMS1S14_CALC_RSLT_INERTIA_TTL As String = "572"
    Friend Const S_MGamen_OMS1S14_CALC_RSLT_INERTIA_CAL As String = "573"
    'TAB
    Friend Const S_MGamen_OMS1S14_TAB_CYLINDER_TTL As String = "574"
    Friend Const S_MGamen_OMS1S14_TAB_HOLLOWCYLINDER_TTL As String = "575"
    Friend Const S_MGamen_OMS1S14_TAB_RECTANGUL_TTL As String = "576"
    Friend Const S_MGamen_OMS1S14_TAB_LINEAR_TTL As String = "577"

    '円柱 No.%1
    Friend Const S_MGamen_OMS1S14_CYLINDER_NUMBER_TTL As String = "578"
    '中空円柱 No.%1
    Friend Const S_MGamen_OMS1S14_HOLLOW_CYLINDER_NUMBER_TTL As String = "579"
    '角柱 No.%1
    Friend Const S_MGamen_OMS1S14_PRISM_NUMBER_TTL As String = "580"
    '直動体 No.%1
    Friend Const S_MGamen_OMS1S14_LINEAR_NUMBER_TTL As String = "581"
    '******************************************************************************

    '******************************************************************************
    'PRTPAGE1_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    'タイトル
    Friend Const S_MGamen_PRTPAGE1_TTL As String = "500"
    'ファイル名
    Friend Const S_MGamen_PRTPAGE1_FILENAME_TTL As String = "501"
    '更新日
    Friend Const S_MGamen_PRTPAGE1_UPDDT_TTL As String = "502"
    '名称
    Friend Const S_MGamen_PRTPAGE1_NAME_TTL As String = "503"
    '備考
    Friend Const S_MGamen_PRTPAGE1_REMARKS_TTL As String = "504"
    '選択されたモーター
    Friend Const S_MGamen_PRTPAGE1_SELMOTOR_TTL As String = "505"
    '選定結果コメントエリア
    'コメント1
    Friend Const S_MGamen_PRTPAGE1_COMMENT1_1_TTL As String = "506"
    ''' <summary>
    ''' The first comment group has three codes, "506"–"508", the second two ("509", "510") and the
    ''' third one ("511"). The groups differ in length, so they cannot be addressed as fixed-size
    ''' blocks.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE1_COMMENT1_2_TTL As String = "507"
    Friend Const S_MGamen_PRTPAGE1_COMMENT1_3_TTL As String = "508"
    'コメント2
    Friend Const S_MGamen_PRTPAGE1_COMMENT2_1_TTL As String = "509"
    Friend Const S_MGamen_PRTPAGE1_COMMENT2_2_TTL As String = "510"
    'コメント３
    Friend Const S_MGamen_PRTPAGE1_COMMENT3_TTL As String = "511"
    'コメント4
    Friend Const S_MGamen_PRTPAGE1_COMMENT4_1_BR_TTL As String = "512"
    ''' <summary>
    ''' The fourth group begins with two first-line variants, _BR at "512" and _SV at "513",
    ''' followed by three lines "514"–"516".
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE1_COMMENT4_1_SV_TTL As String = "513"
    Friend Const S_MGamen_PRTPAGE1_COMMENT4_2_TTL As String = "514"
    Friend Const S_MGamen_PRTPAGE1_COMMENT4_3_TTL As String = "515"
    Friend Const S_MGamen_PRTPAGE1_COMMENT4_4_TTL As String = "516"
    'ご注意テキストエリア
    Friend Const S_MGamen_PRTPAGE1_GUIDANCE1_TTL As String = "517"
    ''' <summary>
    ''' The six guidance lines run from "517" to "522" without gaps.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE1_GUIDANCE2_TTL As String = "518"
    Friend Const S_MGamen_PRTPAGE1_GUIDANCE3_TTL As String = "519"
    Friend Const S_MGamen_PRTPAGE1_GUIDANCE4_TTL As String = "520"
    Friend Const S_MGamen_PRTPAGE1_GUIDANCE5_TTL As String = "521"
    Friend Const S_MGamen_PRTPAGE1_GUIDANCE6_TTL As String = "522"
    '会社情報
    Friend Const S_MGamen_PRTPAGE1_COMPANY_TTL As String = "523"
    '日付
    Friend Const S_MGamen_PRTPAGE1_DATE_TTL As String = "524"
    'バージョン
    Friend Const S_MGamen_PRTPAGE1_VERSION_TTL As String = "525"
    'エリアタイトル：ステッピングモーター
    '品名
    Friend Const S_MGamen_PRTPAGE1_STP_HINMEI_TTL As String = "526"
    ''' <summary>
    ''' Each heading here pairs a title with a _SEP entry ("526"/"527", "528"/"529"). The servo area
    ''' repeats this at "548"/"549" and "550"/"551".
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE1_STP_HINMEI_SEP As String = "527"
    '選定結果
    Friend Const S_MGamen_PRTPAGE1_STP_SELRSLT_TTL As String = "528"
    Friend Const S_MGamen_PRTPAGE1_STP_SELRSLT_SEP As String = "529"
    '本体
    Friend Const S_MGamen_PRTPAGE1_STP_TTL As String = "530"
    '品番
    Friend Const S_MGamen_PRTPAGE1_STP_SERIES_TTL As String = "531"
    '電圧
    Friend Const S_MGamen_PRTPAGE1_STP_VOLT_TTL As String = "532"
    '駆動機
    Friend Const S_MGamen_PRTPAGE1_STP_DRV_TTL As String = "533"
    'ギヤー
    Friend Const S_MGamen_PRTPAGE1_STP_GIYA_TTL As String = "534"
    '電磁ブレーキ
    Friend Const S_MGamen_PRTPAGE1_STP_BRAKE_TTL As String = "535"
    'ケーブル
    Friend Const S_MGamen_PRTPAGE1_STP_CABLE_TTL As String = "536"
    '計算結果
    Friend Const S_MGamen_PRTPAGE1_STP_CALC_RSLT_TTL As String = "537"
    '判定
    Friend Const S_MGamen_PRTPAGE1_STP_DETERMINATION_TTL As String = "538"
    '計算結果
    Friend Const S_MGamen_PRTPAGE1_STP_RSLT_TTL As String = "539"
    '安全率
    Friend Const S_MGamen_PRTPAGE1_STP_SAFETY_TTL As String = "540"
    ''' <summary>
    ''' Safety and inertia take title/_OPE pairs ("540"/"541", "542"/"543"). Acceleration adds a
    ''' unit and becomes a title/_OPE/_TANI triple ("544"–"546"), like the rotation-speed entries
    ''' further down.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE1_STP_SAFETY_OPE As String = "541"
    '慣性モーメント
    Friend Const S_MGamen_PRTPAGE1_STP_INERTIA_TTL As String = "542"
    Friend Const S_MGamen_PRTPAGE1_STP_INERTIA_OPE As String = "543"
    '加速度率
    Friend Const S_MGamen_PRTPAGE1_STP_ACCELERATION_TTL As String = "544"
    Friend Const S_MGamen_PRTPAGE1_STP_ACCELERATION_OPE As String = "545"
    Friend Const S_MGamen_PRTPAGE1_STP_ACCELERATION_TANI As String = "546"
    'コメント（複数行に「、」区切りにて）
    Friend Const S_MGamen_PRTPAGE1_STP_COMMENT As String = "547"
    'サーボ
    '品名
    Friend Const S_MGamen_PRTPAGE1_SV_HINMEI_TTL As String = "548"
    Friend Const S_MGamen_PRTPAGE1_SV_HINMEI_SEP As String = "549"
    '選定結果
    Friend Const S_MGamen_PRTPAGE1_SV_SELRSLT_TTL As String = "550"
    Friend Const S_MGamen_PRTPAGE1_SV_SELRSLT_SEP As String = "551"
    '本体
    Friend Const S_MGamen_PRTPAGE1_SV_SV_TTL As String = "552"
    ''' <summary>
    ''' The servo area has two body titles, "552" and "553" (_SV and _BR), where the stepping area
    ''' has one at "530". Servo codes are therefore 22 above their stepping counterparts before the
    ''' body titles (HINMEI "526" against "548") and 23 above after them (SERIES "531" against
    ''' "554").
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE1_SV_BR_TTL As String = "553"
    '品番
    Friend Const S_MGamen_PRTPAGE1_SV_SERIES_TTL As String = "554"
    '電圧
    Friend Const S_MGamen_PRTPAGE1_SV_VOLT_TTL As String = "555"
    '駆動機
    Friend Const S_MGamen_PRTPAGE1_SV_DRV_TTL As String = "556"
    'ギヤー
    Friend Const S_MGamen_PRTPAGE1_SV_GIYA_TTL As String = "557"
    '電磁ブレーキ
    Friend Const S_MGamen_PRTPAGE1_SV_BRAKE_TTL As String = "558"
    'ケーブル
    Friend Const S_MGamen_PRTPAGE1_SV_CABLE_TTL As String = "559"
    '計算結果
    Friend Const S_MGamen_PRTPAGE1_SV_CALC_RSLT_TTL As String = "560"
    '判定
    Friend Const S_MGamen_PRTPAGE1_SV_DETERMINATION_TTL As String = "561"
    '計算結果
    Friend Const S_MGamen_PRTPAGE1_SV_RSLT_TTL As String = "562"
    '負荷トルク
    Friend Const S_MGamen_PRTPAGE1_SV_LOAD_MOMENT_TTL As String = "563"
    ''' <summary>
    ''' No PRTPAGE1 constant uses "564": the load-torque title is "563", and its _OPE and unit
    ''' entries are "565" and "566".
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE1_SV_MOMENT_OPE As String = "565"
    Friend Const S_MGamen_PRTPAGE1_SV_MOMENT_TANI As String = "566"
    '負荷イナーシャ比
    Friend Const S_MGamen_PRTPAGE1_SV_LOAD_SAFETY_TTL As String = "567"
    Friend Const S_MGamen_PRTPAGE1_SV_LOAD_SAFETY_OPE As String = "568"
    '有効トルク比
    Friend Const S_MGamen_PRTPAGE1_SV_EFFECT_SAFETY_TTL As String = "569"
    Friend Const S_MGamen_PRTPAGE1_SV_EFFECT_SAFETY_OPE As String = "570"
    '最大トルク比
    Friend Const S_MGamen_PRTPAGE1_SV_MAX_SAFETY_TTL As String = "571"
    Friend Const S_MGamen_PRTPAGE1_SV_MAX_SAFETY_OPE As String = "572"
    'コメント（複数行に「、」区切りにて）
    Friend Const S_MGamen_PRTPAGE1_SV_COMMENT As String = "573"

    'ロータ回転速度
    Friend Const S_MGamen_PRTPAGE1_STP_ROTATIONSPEED_TTL As String = "574"
    ''' <summary>
    ''' The rotation-speed triples, stepping at "574"–"576" and servo at "577"–"579", sit together
    ''' after both comment codes ("547", "573") rather than inside their own areas.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE1_STP_ROTATIONSPEED_OPE As String = "575"
    Friend Const S_MGamen_PRTPAGE1_STP_ROTATIONSPEED_TANI As String = "576"

    'ロータ回転速度
    Friend Const S_MGamen_PRTPAGE1_SV_ROTATIONSPEED_TTL As String = "577"
    Friend Const S_MGamen_PRTPAGE1_SV_ROTATIONSPEED_OPE As String = "578"
    Friend Const S_MGamen_PRTPAGE1_SV_ROTATIONSPEED_TANI As String = "579"

    'STP
    'ロータモーメント
    Friend Const S_MGamen_PRTPAGE1_STP_ROTOR_MOMENT_TTL As String = "580"
    'キログラム平方ミリメートル
    Friend Const S_MGamen_PRTPAGE1_STP_ROTOR_MOMENT_TANI As String = "581"
    '******************************************************************************

    '******************************************************************************
    'PRTPAGE2_ID
    '(表示名,)
    '******************************************************************************
    'フォーム構成
    'PRINT_Page2の印刷タイトル
    Friend Const S_MGamen_PRTPAGE2_TTL As String = "500"
    '機構
    Friend Const S_MGamen_PRTPAGE2_KIKOU_TTL As String = "501"
    'ファイル名
    Friend Const S_MGamen_PRTPAGE2_FILENAME_TTL As String = "502"
    '更新日
    Friend Const S_MGamen_PRTPAGE2_UPDDT_TTL As String = "503"
    '名称
    Friend Const S_MGamen_PRTPAGE2_NAME_TTL As String = "504"
    '備考
    Friend Const S_MGamen_PRTPAGE2_REMARKS_TTL As String = "505"
    '動作パターンテキストエリア
    Friend Const S_MGamen_PRTPAGE2_OPE_PATTERN_TTL As String = "506"
    '会社情報
    Friend Const S_MGamen_PRTPAGE2_COMPANY_TTL As String = "507"
    '日付
    Friend Const S_MGamen_PRTPAGE2_DATE_TTL As String = "508"
    'バージョン
    Friend Const S_MGamen_PRTPAGE2_VERSION_TTL As String = "509"

    'ステッピングモータ
    '移動量
    Friend Const S_MGamen_PRTPAGE2_ST_TRAVEL_AMMOUNT_TTL As String = "510"
    ''' <summary>
    ''' The stepping timing entries form seven title/_OPE/_TANI triples from "510" to "530", and the
    ''' servo ones seven more from "531" to "551". In each of these fourteen triples the unit code
    ''' is the title code plus two.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_ST_TRAVEL_AMMOUNT_OPE As String = "511"
    Friend Const S_MGamen_PRTPAGE2_ST_TRAVEL_AMMOUNT_TANI As String = "512"
    'STP
    '動作速度
    Friend Const S_MGamen_PRTPAGE2_ST_OPERATION_SPEED_TTL As String = "513"
    Friend Const S_MGamen_PRTPAGE2_ST_OPERATION_SPEED_OPE As String = "514"
    Friend Const S_MGamen_PRTPAGE2_ST_OPERATION_SPEED_TANI As String = "515"
    'STP
    '加速時間
    Friend Const S_MGamen_PRTPAGE2_ST_ACCEL_TIME_TTL As String = "516"
    Friend Const S_MGamen_PRTPAGE2_ST_ACCEL_TIME_OPE As String = "517"
    Friend Const S_MGamen_PRTPAGE2_ST_ACCEL_TIME_TANI As String = "518"
    'STP
    '動作時間
    Friend Const S_MGamen_PRTPAGE2_ST_OPERATION_TIME_TTL As String = "519"
    Friend Const S_MGamen_PRTPAGE2_ST_OPERATION_TIME_OPE As String = "520"
    Friend Const S_MGamen_PRTPAGE2_ST_OPERATION_TIME_TANI As String = "521"
    'STP
    '減速時間
    Friend Const S_MGamen_PRTPAGE2_ST_DECELERATION_TIME_TTL As String = "522"
    Friend Const S_MGamen_PRTPAGE2_ST_DECELERATION_TIME_OPE As String = "523"
    Friend Const S_MGamen_PRTPAGE2_ST_DECELERATION_TIME_TANI As String = "524"
    'STP
    '停止時間
    Friend Const S_MGamen_PRTPAGE2_ST_ACC_POSITION_TIME_TTL As String = "525"
    Friend Const S_MGamen_PRTPAGE2_ST_ACC_POSITION_TIME_OPE As String = "526"
    Friend Const S_MGamen_PRTPAGE2_ST_ACC_POSITION_TIME_TANI As String = "527"
    'STP
    '手動位置決め時間
    Friend Const S_MGamen_PRTPAGE2_ST_MANUAL_POSITION_TIME_TTL As String = "528"
    ''' <summary>
    ''' The stepping list ends with a manual positioning time ("528"–"530"), while the servo list
    ''' ends with stop time and positioning time. The two lists are the same length but do not hold
    ''' the same items.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_ST_MANUAL_POSITION_TIME_OPE As String = "529"
    Friend Const S_MGamen_PRTPAGE2_ST_MANUAL_POSITION_TIME_TANI As String = "530"



    'サーボモータ
    '移動量
    Friend Const S_MGamen_PRTPAGE2_SV_TRAVEL_AMMOUNT_TTL As String = "531"
    Friend Const S_MGamen_PRTPAGE2_SV_TRAVEL_AMMOUNT_OPE As String = "532"
    Friend Const S_MGamen_PRTPAGE2_SV_TRAVEL_AMMOUNT_TANI As String = "533"
    'サーボ
    '動作速度
    Friend Const S_MGamen_PRTPAGE2_SV_OPERATION_SPEED_TTL As String = "534"
    Friend Const S_MGamen_PRTPAGE2_SV_OPERATION_SPEED_OPE As String = "535"
    Friend Const S_MGamen_PRTPAGE2_SV_OPERATION_SPEED_TANI As String = "536"
    'サーボ
    '加速時間
    Friend Const S_MGamen_PRTPAGE2_SV_ACCEL_TIME_TTL As String = "537"
    Friend Const S_MGamen_PRTPAGE2_SV_ACCEL_TIME_OPE As String = "538"
    Friend Const S_MGamen_PRTPAGE2_SV_ACCEL_TIME_TANI As String = "539"
    'サーボ
    '動作時間
    Friend Const S_MGamen_PRTPAGE2_SV_OPERATION_TIME_TTL As String = "540"
    Friend Const S_MGamen_PRTPAGE2_SV_OPERATION_TIME_OPE As String = "541"
    Friend Const S_MGamen_PRTPAGE2_SV_OPERATION_TIME_TANI As String = "542"
    'サーボ
    '減速時間
    Friend Const S_MGamen_PRTPAGE2_SV_DECELERATION_TIME_TTL As String = "543"
    Friend Const S_MGamen_PRTPAGE2_SV_DECELERATION_TIME_OPE As String = "544"
    Friend Const S_MGamen_PRTPAGE2_SV_DECELERATION_TIME_TANI As String = "545"
    'サーボ
    '停止時間
    Friend Const S_MGamen_PRTPAGE2_SV_STOP_TIME_TTL As String = "546"
    Friend Const S_MGamen_PRTPAGE2_SV_STOP_TIME_OPE As String = "547"
    Friend Const S_MGamen_PRTPAGE2_SV_STOP_TIME_TANI As String = "548"
    'サーボ
    '位置決め時間
    Friend Const S_MGamen_PRTPAGE2_SV_POSITION_TIME_TTL As String = "549"
    Friend Const S_MGamen_PRTPAGE2_SV_POSITION_TIME_OPE As String = "550"
    Friend Const S_MGamen_PRTPAGE2_SV_POSITION_TIME_TANI As String = "551"
    'フォーム構成
    'Screw機構
    Friend Const S_MGamen_PRTPAGE2_SC_KIKOU_TTL As String = "500"
    'テーブル重量
    Friend Const S_MGamen_PRTPAGE2_SC_TABLE_WEIGHT_TTL As String = "501"
    ''' <summary>
    ''' From here to "538" the screw codes restart at "500" and overlap the general page-2 codes
    ''' above, so a code here is told apart from the general one of the same value only by the ID it
    ''' is used with.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_SC_TABLE_WEIGHT_TANI As String = "502"
    'ボール軸径
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_JIKUKEI_TTL As String = "503"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_JIKUKEI_TANI As String = "504"
    'ボールネジ長さ
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_LENGTH_TTL As String = "505"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_LENGTH_TANI As String = "506"
    'リードピッチ
    Friend Const S_MGamen_PRTPAGE2_SC_LEAD_PITCH_TTL As String = "507"
    Friend Const S_MGamen_PRTPAGE2_SC_LEAD_PITCH_TANI As String = "508"
    'ボール軸材質密度
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_MATERIAL_DENSITY_TTL As String = "509"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_MATERIAL_DENSITY_TANI As String = "510"
    '効率
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_EFFICIENCY_TTL As String = "511"
    '押付荷重
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_PRESSUR_LOAD_TTL As String = "512"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_PRESSUR_LOAD_TANI As String = "513"
    '選択肢１
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_SEL_1 As String = "514"
    '選択肢２
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_SEL_2 As String = "515"
    '押付荷重係数
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_PRESSUR_LOAD_KEISU_TTL As String = "516"
    '滑り面
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_SLIDING_SURFACE_TTL As String = "517"
    '角度
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_ANGLE_TTL As String = "518"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_ANGLE_TANI As String = "519"
    ''' <summary>
    ''' Angle, force and moment take title/unit pairs from "518" to "523", and the transmission
    ''' block starts right after at "524".
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_FORCE_TTL As String = "520"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_FORCCE_TANI As String = "521"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_MOMENT_TTL As String = "522"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_MOMENT_TANI As String = "523"
    '直径
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_DIAMETER_1_TTL As String = "524"
    ''' <summary>
    ''' The transmission block has fourteen codes: two diameter pairs, two mass pairs, a belt-mass
    ''' pair, reduction ratio, efficiency and an inertia pair. Every mechanism group repeats this
    ''' layout from its own start: "524"–"537" here, "520"–"533" for belt, rack, index and car,
    ''' "522"–"535" for roll and "515"–"528" for arm.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_DIAMETER_1_TANI As String = "525"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_DIAMETER_2_TTL As String = "526"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_DIAMETER_2_TANI As String = "527"
    '質量
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_MASS_1_TTL As String = "528"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_MASS_1_TANI As String = "529"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_MASS_2_TTL As String = "530"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_MASS_2_TANI As String = "531"
    'ベルト質量
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_BELT_WEIGHT_TTL As String = "532"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_BELT_WEIGHT_TANI As String = "533"
    '減速比
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_REDUCATION_TTL As String = "534"
    '伝達効率
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_EFFICIENCY_TTL As String = "535"
    '慣性モーメント
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_INERTIA_TTL As String = "536"
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_TRANS_INERTIA_TANI As String = "537"

    'コメントエリア
    Friend Const S_MGamen_PRTPAGE2_SC_SCREW_COMMENT As String = "538"
    'フォーム構成
    'ベルト機構
    Friend Const S_MGamen_PRTPAGE2_BL_KIKOU_TTL As String = "500"
    'ベルト質量
    Friend Const S_MGamen_PRTPAGE2_BL_BELT_WEIGHT_TTL As String = "501"
    ''' <summary>
    ''' The belt group puts belt weight first ("501"/"502"), then the pulley inputs from "503" to
    ''' "512".
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_BL_BELT_WEIGHT_TANI As String = "502"
    'プーリー直径
    Friend Const S_MGamen_PRTPAGE2_BL_PURY_DIAMETER_TTL As String = "503"
    Friend Const S_MGamen_PRTPAGE2_BL_PURY_DIAMETER_TANI As String = "504"
    'プーリー幅
    Friend Const S_MGamen_PRTPAGE2_BL_PURY_WIDTH_TTL As String = "505"
    Friend Const S_MGamen_PRTPAGE2_BL_PURY_WIDTH_TANI As String = "506"
    'プーリー材質密度
    Friend Const S_MGamen_PRTPAGE2_BL_PURY_MATERIAL_DENSITY_TTL As String = "507"
    Friend Const S_MGamen_PRTPAGE2_BL_PURY_MATERIAL_DENSITY_TANI As String = "508"
    'プーリー質量
    Friend Const S_MGamen_PRTPAGE2_BL_PURY_MASS_TTL As String = "509"
    Friend Const S_MGamen_PRTPAGE2_BL_PURY_MASS_TANI As String = "510"
    'プーリー歯数
    Friend Const S_MGamen_PRTPAGE2_BL_PURY_NUM_TTL As String = "511"
    'プーリー効率
    Friend Const S_MGamen_PRTPAGE2_BL_PURY_EFFICIENCY_TTL As String = "512"
    '滑り面
    Friend Const S_MGamen_PRTPAGE2_BL_SLIDING_SURFACE_TTL As String = "513"
    '角度
    Friend Const S_MGamen_PRTPAGE2_BL_ANGLE_TTL As String = "514"
    Friend Const S_MGamen_PRTPAGE2_BL_ANGLE_TANI As String = "515"
    Friend Const S_MGamen_PRTPAGE2_BL_FORCE_TTL As String = "516"
    Friend Const S_MGamen_PRTPAGE2_BL_FORCCE_TANI As String = "517"
    Friend Const S_MGamen_PRTPAGE2_BL_MOMENT_TTL As String = "518"
    Friend Const S_MGamen_PRTPAGE2_BL_MOMENT_TANI As String = "519"
    '直径
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_DIAMETER_1_TTL As String = "520"
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_DIAMETER_1_TANI As String = "521"
    'プーリー2直径
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_DIAMETER_2_TTL As String = "522"
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_DIAMETER_2_TANI As String = "523"
    'プーリー1質量
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_MASS_1_TTL As String = "524"
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_MASS_1_TANI As String = "525"
    'プーリー2質量
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_MASS_2_TTL As String = "526"
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_MASS_2_TANI As String = "527"
    'ベルト質量
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_BELT_WEIGHT_TTL As String = "528"
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_BELT_WEIGHT_TANI As String = "529"
    'プーリー減速比
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_REDUCATION_TTL As String = "530"
    '伝達効率
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_EFFICIENCY_TTL As String = "531"
    '慣性モーメント
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_INERTIA_TTL As String = "532"
    Friend Const S_MGamen_PRTPAGE2_BL_TRANS_INERTIA_TANI As String = "533"
    'フォーム構成
    'ラック機構
    Friend Const S_MGamen_PRTPAGE2_RC_KIKOU_TTL As String = "500"
    'ラック重量
    Friend Const S_MGamen_PRTPAGE2_RC_RACK_WEIGHT_TTL As String = "501"
    'モータ重量
    Friend Const S_MGamen_PRTPAGE2_RC_MOTOR_WEIGHT_TTL As String = "502"
    ''' <summary>
    ''' The rack weight title "501" and the motor weight title "502" share the single unit code
    ''' "503" that follows them. The M04 screen gives each weight its own unit entry instead.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_RC_RACK_WEIGHT_TANI As String = "503"
    'ピニオン直径
    Friend Const S_MGamen_PRTPAGE2_RC_PINION_DIAMETER_TTL As String = "504"
    Friend Const S_MGamen_PRTPAGE2_RC_PINION_DIAMETER_TANI As String = "505"
    'ピニオン幅
    Friend Const S_MGamen_PRTPAGE2_RC_PINION_WIDTH_TTL As String = "506"
    Friend Const S_MGamen_PRTPAGE2_RC_PINION_WIDTH_TANI As String = "507"
    'ピニオン材質密度
    Friend Const S_MGamen_PRTPAGE2_RC_PINION_MATERIAL_DENSITY_TTL As String = "508"
    Friend Const S_MGamen_PRTPAGE2_RC_PINION_MATERIAL_DENSITY_TANI As String = "509"
    'ピニオン質量
    Friend Const S_MGamen_PRTPAGE2_RC_PINION_MASS_TTL As String = "510"
    Friend Const S_MGamen_PRTPAGE2_RC_PINION_MASS_TANI As String = "511"
    'ピニオン効率
    Friend Const S_MGamen_PRTPAGE2_RC_PINION_EFFICIENCY_TTL As String = "512"
    '滑り面
    Friend Const S_MGamen_PRTPAGE2_RC_SLIDING_SURFACE_TTL As String = "513"
    '角度
    Friend Const S_MGamen_PRTPAGE2_RC_ANGLE_TTL As String = "514"
    Friend Const S_MGamen_PRTPAGE2_RC_ANGLE_TANI As String = "515"
    Friend Const S_MGamen_PRTPAGE2_RC_FORCE_TTL As String = "516"
    Friend Const S_MGamen_PRTPAGE2_RC_FORCCE_TANI As String = "517"
    Friend Const S_MGamen_PRTPAGE2_RC_MOMENT_TTL As String = "518"
    Friend Const S_MGamen_PRTPAGE2_RC_MOMENT_TANI As String = "519"
    '直径
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_DIAMETER_1_TTL As String = "520"
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_DIAMETER_1_TANI As String = "521"
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_DIAMETER_2_TTL As String = "522"
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_DIAMETER_2_TANI As String = "523"
    'プーリー1質量
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_MASS_1_TTL As String = "524"
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_MASS_1_TANI As String = "525"
    'プーリー2質量
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_MASS_2_TTL As String = "526"
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_MASS_2_TANI As String = "527"
    'ベルト質量
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_BELT_WEIGHT_TTL As String = "528"
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_BELT_WEIGHT_TANI As String = "529"
    'プーリー減速比
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_REDUCATION_TTL As String = "530"
    '伝達効率
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_EFFICIENCY_TTL As String = "531"
    '慣性モーメント
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_INERTIA_TTL As String = "532"
    Friend Const S_MGamen_PRTPAGE2_RC_TRANS_INERTIA_TANI As String = "533"
    'フォーム構成
    'Roll機構
    Friend Const S_MGamen_PRTPAGE2_RL_KIKOU_TTL As String = "500"
    'ロール重量
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_WEIGHT_TTL As String = "501"
    ''' <summary>
    ''' The roll inputs run to "521", two codes further than the belt and rack inputs because of the
    ''' pressure pair "511"/"512". That is why the roll transmission block starts at "522".
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_WEIGHT_TANI As String = "502"
    'ロール直径
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_DIAMETER_TTL As String = "503"
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_DIAMETER_TANI As String = "504"
    'ロール 幅
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_WIDTH_TTL As String = "505"
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_WIDTH_TANI As String = "506"
    'ロール 材質密度
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_MATERIAL_DENSITY_TTL As String = "507"
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_MATERIAL_DENSITY_TANI As String = "508"
    'ロール 質量
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_MASS_TTL As String = "509"
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_MASS_TANI As String = "510"
    'ロール 加圧
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_PRESSURE_TTL As String = "511"
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_PRESSURE_TANI As String = "512"
    'ロール 本数
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_NUM_TTL As String = "513"
    'ロール 効率
    Friend Const S_MGamen_PRTPAGE2_RL_ROLL_EFFICIENCY_TTL As String = "514"
    '滑り面
    Friend Const S_MGamen_PRTPAGE2_RL_SLIDING_SURFACE_TTL As String = "515"
    '角度
    Friend Const S_MGamen_PRTPAGE2_RL_ANGLE_TTL As String = "516"
    Friend Const S_MGamen_PRTPAGE2_RL_ANGLE_TANI As String = "517"
    ''' <summary>
    ''' Where the other groups have a force pair, the roll group has a tension pair, "518"/"519",
    ''' ahead of its moment pair.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_RL_TENSION_TTL As String = "518"
    Friend Const S_MGamen_PRTPAGE2_RL_TENSION_TANI As String = "519"
    Friend Const S_MGamen_PRTPAGE2_RL_MOMENT_TTL As String = "520"
    Friend Const S_MGamen_PRTPAGE2_RL_MOMENT_TANI As String = "521"
    '直径
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_DIAMETER_1_TTL As String = "522"
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_DIAMETER_1_TANI As String = "523"
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_DIAMETER_2_TTL As String = "524"
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_DIAMETER_2_TANI As String = "525"
    'プーリー1質量
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_MASS_1_TTL As String = "526"
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_MASS_1_TANI As String = "527"
    'プーリー2質量
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_MASS_2_TTL As String = "528"
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_MASS_2_TANI As String = "529"
    'ベルト質量
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_BELT_WEIGHT_TTL As String = "530"
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_BELT_WEIGHT_TANI As String = "531"
    'プーリー減速比
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_REDUCATION_TTL As String = "532"
    '伝達効率
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_EFFICIENCY_TTL As String = "533"
    '慣性モーメント
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_INERTIA_TTL As String = "534"
    Friend Const S_MGamen_PRTPAGE2_RL_TRANS_INERTIA_TANI As String = "535"

    'フォーム構成
    'Index機構
    Friend Const S_MGamen_PRTPAGE2_IDX_KIKOU_TTL As String = "500"
    'Index直径
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_DIAMETER_TTL As String = "501"
    ''' <summary>
    ''' The index group has no weight or sliding-surface entries. After the diameter, thickness,
    ''' density and mass pairs it lists work mass, count, distance and inertia, then the
    ''' pressing-load and moment pairs.
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_DIAMETER_TANI As String = "502"
    'Index厚さ
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_THICKNESS_TTL As String = "503"
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_THICKNESS_TANI As String = "504"
    'Index材質密度
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_MATERIAL_DENSITY_TTL As String = "505"
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_MATERIAL_DENSITY_TANI As String = "506"
    'Index質量
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_MASS_TTL As String = "507"
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_MASS_TANI As String = "508"
    'ワーク質量
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_WORK_WEIGHT_TTL As String = "509"
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_WORK_WEIGHT_TANI As String = "510"
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_WORK_NUM_TTL As String = "511"
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_WORK_DISTANCE_TTL As String = "512"
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_WORK_DISTANCE_TANI As String = "513"
    'Index荷重慣性モーメント
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_WORK_INERTIA_TTL As String = "514"
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_WORK_INERTIA_TANI As String = "515"
    '押付け加重
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_FORCE_TTL As String = "516"
    Friend Const S_MGamen_PRTPAGE2_IDX_INDEX_FORCE_TANI As String = "517"
    'モーメント
    Friend Const S_MGamen_PRTPAGE2_IDX_MOMENT_TTL As String = "518"
    Friend Const S_MGamen_PRTPAGE2_IDX_MOMENT_TANI As String = "519"
    '直径
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_DIAMETER_1_TTL As String = "520"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_DIAMETER_1_TANI As String = "521"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_DIAMETER_2_TTL As String = "522"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_DIAMETER_2_TANI As String = "523"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_MASS_1_TTL As String = "524"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_MASS_1_TANI As String = "525"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_MASS_2_TTL As String = "526"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_MASS_2_TANI As String = "527"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_BELT_WEIGHT_TTL As String = "528"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_BELT_WEIGHT_TANI As String = "529"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_REDUCATION_TTL As String = "530"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_EFFICIENCY_TTL As String = "531"
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_INERTIA_TTL As String = "532"
    ''' <summary>
    ''' The index group ends with a distance comment at "534"; the arm and car groups also end with
    ''' one, at "529" and "534".
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_IDX_TRANS_INERTIA_TANI As String = "533"
    '移動距離比較検討コメント
    Friend Const S_MGamen_PRTPAGE2_IDX_DISTANCE_COMMENT As String = "534"
    '機構
    Friend Const S_MGamen_PRTPAGE2_MAN_KIKOU_TTL As String = "500"
    'コメント
    Friend Const S_MGamen_PRTPAGE2_MAN_COMMENT As String = "501"
    '機構
    Friend Const S_MGamen_PRTPAGE2_ARM_KIKOU_TTL As String = "500"

    'Armの大きさ
    Friend Const S_MGamen_PRTPAGE2_ARM_A_TTL As String = "501"
    Friend Const S_MGamen_PRTPAGE2_ARM_A_TANI As String = "502"
    'Armの大きさ
    Friend Const S_MGamen_PRTPAGE2_ARM_B_TTL As String = "503"
    Friend Const S_MGamen_PRTPAGE2_ARM_B_TANI As String = "504"
    'Armの大きさ
    Friend Const S_MGamen_PRTPAGE2_ARM_C_TTL As String = "505"
    Friend Const S_MGamen_PRTPAGE2_ARM_C_TANI As String = "506"
    'Armの大きさ
    Friend Const S_MGamen_PRTPAGE2_ARM_E_TTL As String = "507"
    Friend Const S_MGamen_PRTPAGE2_ARM_E_TANI As String = "508"
    'Arm材質
    Friend Const S_MGamen_PRTPAGE2_ARM_MATERIAL_DENSITY_TTL As String = "509"
    Friend Const S_MGamen_PRTPAGE2_ARM_MATERIAL_DENSITY_TANI As String = "510"
    'Arm質量
    Friend Const S_MGamen_PRTPAGE2_ARM_MASS_TTL As String = "511"
    Friend Const S_MGamen_PRTPAGE2_ARM_MASS_TANI As String = "512"
    'Armモーメント
    Friend Const S_MGamen_PRTPAGE2_ARM_MOMENT_TTL As String = "513"
    Friend Const S_MGamen_PRTPAGE2_ARM_MOMENT_TANI As String = "514"
    '伝達機構　直径
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_DIAMETER_1_TTL As String = "515"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_DIAMETER_1_TANI As String = "516"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_DIAMETER_2_TTL As String = "517"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_DIAMETER_2_TANI As String = "518"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_MASS_1_TTL As String = "519"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_MASS_1_TANI As String = "520"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_MASS_2_TTL As String = "521"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_MASS_2_TANI As String = "522"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_BELT_WEIGHT_TTL As String = "523"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_BELT_WEIGHT_TANI As String = "524"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_REDUCATION_TTL As String = "525"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_EFFICIENCY_TTL As String = "526"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_INERTIA_TTL As String = "527"
    Friend Const S_MGamen_PRTPAGE2_ARM_TRANS_INERTIA_TANI As String = "528"
    ''' <summary>
    ''' Among the groups with a transmission block, the arm group ends earliest: its inputs stop at
    ''' "514", the block runs from "515" to "528", and the comment lands on "529".
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_ARM_DISTANCE_COMMENT As String = "529"

    '機構
    Friend Const S_MGamen_PRTPAGE2_CAR_KIKOU_TTL As String = "500"
    'Carの重量
    Friend Const S_MGamen_PRTPAGE2_CAR_WEIGHT_TTL As String = "501"
    ''' <summary>
    ''' The car group has weight and pressing-load pairs, sliding surface, angle, wheel diameter,
    ''' width, density and mass. Count and efficiency follow as single codes "516" and "517", before
    ''' the moment pair "518"/"519".
    ''' </summary>
    Friend Const S_MGamen_PRTPAGE2_CAR_WEIGHT_TANI As String = "502"
    'Car押付加重
    Friend Const S_MGamen_PRTPAGE2_CAR_FORCE_TTL As String = "503"
    Friend Const S_MGamen_PRTPAGE2_CAR_FORCE_TANI As String = "504"
    '伝達機構　滑り面
    Friend Const S_MGamen_PRTPAGE2_CAR_SLIDING_SURFACE_TTL As String = "505"
    'Car角度
    Friend Const S_MGamen_PRTPAGE2_CAR_ANGLE_TTL As String = "506"
    Friend Const S_MGamen_PRTPAGE2_CAR_ANGLE_TANI As String = "507"
    'Carホイール等の車輪の直径
    Friend Const S_MGamen_PRTPAGE2_CAR_DIAMETER_TTL As String = "508"
    Friend Const S_MGamen_PRTPAGE2_CAR_DIAMETER_TANI As String = "509"
    '幅
    Friend Const S_MGamen_PRTPAGE2_CAR_WIDTH_TTL As String = "510"
    Friend Const S_MGamen_PRTPAGE2_CAR_WIDTH_TANI As String = "511"
    'Car材質
    Friend Const S_MGamen_PRTPAGE2_CAR_MATERIAL_DENSITY_TTL As String = "512"
    Friend Const S_MGamen_PRTPAGE2_CAR_MATERIAL_DENSITY_TANI As String = "513"
    'Car質量
    Friend Const S_MGamen_PRTPAGE2_CAR_MASS_TTL As String = "514"
    Friend Const S_MGamen_PRTPAGE2_CAR_MASS_TANI As String = "515"
    'Car数量
    Friend Const S_MGamen_PRTPAGE2_CAR_NUM_TTL As String = "516"

    Friend Const S_MGamen_PRTPAGE2_CAR_EFFICIENCY_TTL As String = "517"
    'Car押付計算モーメント
    Friend Const S_MGamen_PRTPAGE2_CAR_MOMENT_TTL As String = "518"
    Friend Const S_MGamen_PRTPAGE2_CAR_MOMENT_TANI As String = "519"
    '直径
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_DIAMETER_1_TTL As String = "520"
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_DIAMETER_1_TANI As String = "521"
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_DIAMETER_2_TTL As String = "522"
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_DIAMETER_2_TANI As String = "523"
    '質量
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_MASS_1_TTL As String = "524"
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_MASS_1_TANI As String = "525"
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_MASS_2_TTL As String = "526"
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_MASS_2_TANI As String = "527"
    '質量　ベルト
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_BELT_WEIGHT_TTL As String = "528"
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_BELT_WEIGHT_TANI As String = "529"
    '減速比
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_REDUCATION_TTL As String = "530"
    '効率
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_EFFICIENCY_TTL As String = "531"
    '慣性モーメント
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_INERTIA_TTL As String = "532"
    Friend Const S_MGamen_PRTPAGE2_CAR_TRANS_INERTIA_TANI As String = "533"

    '移動距離比較検討コメント
    Friend Const S_MGamen_PRTPAGE2_CAR_DISTANCE_COMMENT As String = "534"
    '******************************************************************************

    'タイプ:メニュー
    Friend Const S_MGamen_TypeMenu As String = "メニュー"
    'タイプ:メニューアイテム
    Friend Const S_MGamen_TypeSubMenu As String = "メニューアイテム"
    'タイプ:ボタン
    Friend Const S_MGamen_TypeBtn As String = "ボタン"
    'タイプ:ラベル
    Friend Const S_MGamen_TypeLbl As String = "ラベル"
    'タイプ:ピクチャー
    Friend Const S_MGamen_TypePic As String = "ピクチャー"
    'ラジオボタン
    Friend Const S_MGamen_TypeRdo As String = "ラジオボタン"
    'グループボックス
    Friend Const S_MGamen_TypeGrp As String = "グループボックス"
    'リストヘッダ
    Friend Const S_MGamen_TypeHead As String = "リストヘッダ"
    'メニュー名称
    Friend Const MENU_READ As String = "101"
    ''' <summary>
    ''' Menu codes are not contiguous: read, save and print are "101"–"103", exit is "109", and help
    ''' and information are "111"/"112". They sit in the 100 range, apart from the 500-range label
    ''' codes of the screens.
    ''' </summary>
    Friend Const MENU_SAVE As String = "102"
    Friend Const MENU_PRNT As String = "103"
    Friend Const MENU_END As String = "109"
    Friend Const MENU_HELP As String = "111"
    Friend Const MENU_INFO As String = "112"

    'ボタン定数
    Friend Const BTN_NONE As Integer = -1
    ''' <summary>
    ''' BTN_NONE is -1, outside the two style values 0 and 1. An Integer field that was never set
    ''' holds 0, which equals BTN_LIGHT rather than BTN_NONE.
    ''' </summary>
    Friend Const BTN_LIGHT As Integer = 0
    Friend Const BTN_NORMAL As Integer = 1      'ボタンタイプ

    'アイコンファイル名
    Friend Const ICON_FILE As String = "OM.ico"
    '共通定数
    '慣性モーメントの数
    Friend Const INERTIA_NUM = 4
    'その他の慣性の数
    Friend Const OTHER_INERTIA_NUM = 4

    '伝達機構　伝達機構 メニュー画面の効率
    Friend Const TRANSMECH_EFFCIENCY = 0.9

    '判定結果
    Friend Const RSLT_OK As String = "ＯＫ"
    ''' <summary>
    ''' The judgement texts use full-width characters, "ＯＫ", "ＮＧ" and a full-width dash. A
    ''' comparison against half-width "OK", "NG" or "-" is False, since ordinal comparison treats
    ''' the two widths as different characters.
    ''' </summary>
    Friend Const RSLT_NG As String = "ＮＧ"
    Friend Const RSLT_HYPHEN As String = "－"

    'ファイル出力
    Friend Const DATA_VER As String = "MORTORDATA-1"
    ''' <summary>
    ''' Fields are separated by a single comma, and DATA_VER above is a fixed marker text. If text
    ''' is split on this separator, a value that itself contains a comma becomes two fields and
    ''' shifts every later field by one.
    ''' </summary>
    Friend Const FILE_SEP As String = ","

    'その他の慣性のリストデータ
    Structure REC_OTHER_INERTIA_INDIVIDUAL
        '伝達区分          1:外力有り 2:外力無し(単軸モーター(スライダー等)直結  3:その他の慣性入力
        Dim intDentatuKbn As Integer
        'その他の慣性
        Dim intInertiaType As Integer
        '慣性モーメント
        Dim strInertiaRslt As String
    End Structure
    ''' <summary>
    ''' Holds the other-inertia list and its total result. The array field stays Nothing until the
    ''' constructor runs ReDim, so a plain Dim or a call to New without an argument leaves it
    ''' Nothing.
    ''' </summary>
    Structure REC_OTHER_INERTIA
        ''' <summary>
        ''' Copying this structure copies only the array reference, so two copies share the same
        ''' elements: a change made through one copy's recOtherInertia(0) shows in the other.
        ''' </summary>
        Dim recOtherInertia() As REC_OTHER_INERTIA_INDIVIDUAL
        'その他の慣性エリアの計算結果
        Dim strInertiaTotalRslt As String
        ''' <summary>
        ''' ReDim takes the upper bound, not the count, so New(4) makes elements 0 to 4, five in
        ''' all. OTHER_INERTIA_NUM is 4, so passing it yields five slots, the same number as the
        ''' five DENTUATU/MOMENT_TYPE/CALC_RSLT triples in FILE_DATA.
        ''' </summary>
        Public Sub New(ByVal aiIdx As Integer)
            ReDim recOtherInertia(aiIdx)
        End Sub
    End Structure

    '円柱情報
    Structure REC_CYLINDER
        ''' <summary>
        ''' FILE_DATA gives each OMS1S03 cylinder slot eleven members, one for each field here
        ''' except blnSet. Where the names can be matched (D to strD, HENSIN to strEccentricity,
        ''' MOMENT_RSLT to strInertia), they come in the same order.
        ''' </summary>
        Dim intAxis As Integer               '軸(空洞の場合の表示先)
        Dim intMethod As Integer             '計算方法
        ''' <summary>
        ''' Method, eccentricity and material are Integer choices that start at 0 in a fresh record,
        ''' while dimensions, density, mass and result are text. A record can therefore hold a
        ''' chosen material index together with an empty density string.
        ''' </summary>
        Dim intEccentricity As Integer       '偏心有無
        Dim strD As String                   '直径
        Dim strL As String                   '長さ
        Dim intMaterial As Integer                  '材質
        Dim strDensity As String                   '密度
        ''' <summary>
        ''' Numeric inputs are kept as strings, so an empty field and "0" stay distinguishable, but
        ''' arithmetic needs parsing first. Double.Parse throws ArgumentNullException on Nothing and
        ''' FormatException on an empty string.
        ''' </summary>
        Dim strMass As String                   '質量（入力）
        Dim strEccentricity As String                   '偏心量
        Dim strNum As String                   '本数
        Dim strInertia As String                   '慣性モーメント
        ''' <summary>
        ''' blnSet is False in every record not built with New(True), so it reports filled input
        ''' only if the code that fills the fields also sets it.
        ''' </summary>
        Dim blnSet As Boolean                'True:入力値あり False:空白あり
        ''' <summary>
        ''' The constructor sets only blnSet; every other field keeps its default, 0 for the
        ''' Integers and Nothing for the Strings. A record made with New(True) is therefore marked
        ''' as set while still holding no values.
        ''' </summary>
        Public Sub New(ByVal abSet As Boolean)
            blnSet = abSet
        End Sub
    End Structure

    '空洞円柱情報
    Structure REC_HOLLOW_CYLINDER
        ''' <summary>
        ''' Same layout as REC_CYLINDER with the single diameter split into strD1 and strD2. Its
        ''' FILE_DATA slots have twelve members, one more than a cylinder slot, for the extra
        ''' diameter.
        ''' </summary>
        Dim intAxis As Integer               '軸
        Dim intMethod As Integer             '計算方法
        Dim intEccentricity As Integer       '偏心有無
        Dim strD1 As String                  '内径
        Dim strD2 As String                  '外径
        Dim strL As String                   '長さ
        Dim intMaterial As Integer                  '材質
        Dim strDensity As String             '密度
        Dim strMass As String                   '質量
        Dim strEccentricity As String                '偏心量
        Dim strNum As String                   '本数
        Dim strInertia As String             '慣性モーメント
        Dim blnSet As Boolean                'True:入力値あり False:空白あり
        Public Sub New(ByVal abSet As Boolean)
            blnSet = abSet
        End Sub
    End Structure

    '角柱情報
    Structure REC_RECTANGL
        ''' <summary>
        ''' Rectangular record: strA, strB and strC take the place of the diameters and length,
        ''' which gives twelve stored members per FILE_DATA slot, as for the hollow cylinder.
        ''' </summary>
        Dim intAxis As Integer               '軸
        Dim intMethod As Integer             '計算方法
        Dim intEccentricity As Integer       '偏心有無
        Dim strA As String                   'A
        Dim strB As String                   'B
        Dim strC As String                   'C
        Dim intMaterial As Integer                  '材質
        Dim strDensity As String                  '密度
        Dim strMass As String                  '質量
        Dim strEccentricity As String                   '偏心量
        Dim strNum As String                   '本数
        Dim strInertia As String             '慣性モーメント
        Dim blnSet As Boolean                'True:入力値あり False:空白あり
        Public Sub New(ByVal abSet As Boolean)
            blnSet = abSet
        End Sub
    End Structure

    '直動体
    Structure REC_LINEAR
        ''' <summary>
        ''' Linear-motion record with four values and the blnSet marker. Each FILE_DATA linear slot
        ''' holds exactly these four in the same order: unit travel, mass, count and result.
        ''' </summary>
        Dim strUnitMove As String                   '単位移動量
        Dim strMass As String                       '質量
        Dim strNum As String                        '本数
        Dim strInertia As String                 '慣性モーメント
        Dim blnSet As Boolean                'True:入力値あり False:空白あり
        Public Sub New(ByVal abSet As Boolean)
            blnSet = abSet
        End Sub
    End Structure

    'その他の慣性　    Direct_Input
    Structure REC_DIRECT_INPUT
        ''' <summary>
        ''' FILE_DATA lists the direct-input inertia before the mass (OMS1S13_DIR_MOMENT_INPUT, then
        ''' OMS1S13_DIR_SITURYO), the reverse of the field order here. Pairing fields and members by
        ''' position would swap the two.
        ''' </summary>
        Dim strMass As String                       '質量
        Dim strInpInertia As String                 '直接入力慣性
        Dim strInertia As String                 '慣性モーメント
        Dim blnSet As Boolean                'True:入力値あり False:空白あり
        Public Sub New(ByVal abSet As Boolean)
            blnSet = abSet
        End Sub
    End Structure

    '負荷トルク
    Structure REC_LOADTORQUE
        ''' <summary>
        ''' Load-torque record: the calculation method is an Integer that starts at 0, and the other
        ''' five values are text. The OMS1S12 group of FILE_DATA has six members, as many as this
        ''' record has fields, and also lists the method first.
        ''' </summary>
        Dim intCalcMethod As Integer                '計算方法
        Dim strMass As String                       '質量
        Dim strTurningRadius As String              '旋回半径
        Dim strCoefficientOfFriction As String      '摩擦係数
        ''' <summary>
        ''' The displayed torque and the computed torque are separate strings that this record does
        ''' not link, so changing one leaves the other as it was.
        ''' </summary>
        Dim strDispLoadTorque As String             '負荷トルク（表示）
        Dim strLoadTorque As String                 '負荷トルク
    End Structure

    ''' <summary>
    ''' Transmission-mechanism record with no constructor, so every field starts at 0 or Nothing. It
    ''' has eighteen fields, as many as the OMS1S10 members of FILE_DATA, whose values run from 43
    ''' to 60.
    ''' </summary>
    Structure REC_TRANSMISSION_MECHANISM
        'プーリー1の設定
        '計算種別1または2
        Dim intMethod1 As Integer
        'プーリー2の設定
        '計算種別1または2
        Dim intMethod2 As Integer

        'プーリー1の直径（長さ）
        Dim strPulleyDiameter1 As String
        'プーリー2の直径（長さ）
        Dim strPulleyDiameter2 As String

        'プーリー1の厚さ
        Dim strPulleyThickness1 As String
        'プーリー2の厚さ
        Dim strPulleyThickness2 As String

        'プーリー1の材質(密度)
        Dim intMaterialDensityIdx1 As Integer
        ''' <summary>
        ''' Each pulley's material is held twice, as an index and as a density text, and nothing
        ''' here ties the two together. An index of 0 is also what an unfilled record holds.
        ''' </summary>
        Dim strMaterialDensity1 As String
        'プーリー2の材質(密度)
        Dim intMaterialDensityIdx2 As Integer
        ''' <summary>
        ''' FILE_DATA stores each density before its index (OMS1S10_DENSITY_1, then
        ''' OMS1S10_DENSITY_IDX_1), the reverse of the field order here, so pairing fields and
        ''' members by position would swap them.
        ''' </summary>
        Dim strMaterialDensity2 As String

        'プーリー1の質量
        Dim strPulleyMass1 As String
        'プーリー2の質量
        Dim strPulleyMass2 As String
        '質量(ベルト)
        Dim strBeltMass As String
        '効率
        Dim strEfficiency As String

        '計算モード②の設定
        'プーリー1の歯数
        Dim strTeethNum1 As String
        'プーリー2の歯数
        Dim strTeethNum2 As String
        '慣性モーメント
        Dim strInertia As String

        '減速比
        Dim strReducationRatio As String
    End Structure

    ''' <summary>
    ''' Values run from 0 for INERTIA_TYPE_NOTHING to 5 for INERTIA_TYPE_DIRECT_INPUT. Values 1 to 5
    ''' follow the order of the five radio titles in each OMS1S11 method group, and 1 to 4 follow
    ''' the shape image codes "001"–"004". An enum variable that was never set holds 0,
    ''' INERTIA_TYPE_NOTHING.
    ''' </summary>
    Enum ENUM_OTHER_INERTIA_TYPE
        INERTIA_TYPE_NOTHING
        INERTIA_TYPE_CYLINDER
        INERTIA_TYPE_HOLLOW_CYLINDER
        INERTIA_TYPE_RECTANGL_PILLAR
        INERTIA_TYPE_LINEAR_MOTION
        INERTIA_TYPE_DIRECT_INPUT
    End Enum

    ''' <summary>
    ''' Each member's value is its position counting from 0, except TABLE_WORK_INERTIA, which is
    ''' fixed at 372. The members before it reach exactly 371, so the numbering has no gap, and the
    ''' blank lines between members do not change it.
    ''' </summary>
    Enum FILE_DATA As Integer
        ''' <summary>
        ''' The first three members are 0, 1 and 2; every later value counts on from here.
        ''' </summary>
        CUSTOMERNAME
        BIKO
        KIKO

        ''' <summary>
        ''' DENTATU to YOATU_IDX are 3 to 6.
        ''' </summary>
        DENTATU                   '画面全体： 伝達機構
        CALCMETHOD
        MOTOR_KIND
        YOATU_IDX

        ''' <summary>
        ''' DRV_SPEED, WORK_INPUT and WHEEL_INPUT are 7, 8 and 9.
        ''' </summary>
        DRV_SPEED
        WORK_INPUT
        WHEEL_INPUT

        ''' <summary>
        ''' DRV_PATTERN is 10, ROTATION_PATTERN 11 and FIX_OPTION 12.
        ''' </summary>
        DRV_PATTERN
        ROTATION_PATTERN
        FIX_OPTION
        ''' <summary>
        ''' G_NUM0 to G_NUM20 are 21 members with values 13 to 33, so G_NUMn is 13 + n; for example
        ''' G_NUM7 is 20.
        ''' </summary>
        G_NUM0
        G_NUM1
        G_NUM2
        G_NUM3
        G_NUM4
        G_NUM5
        G_NUM6
        G_NUM7
        G_NUM8
        G_NUM9
        G_NUM10
        G_NUM11
        G_NUM12
        G_NUM13
        G_NUM14
        G_NUM15
        G_NUM16
        G_NUM17
        G_NUM18
        G_NUM19
        G_NUM20
        ''' <summary>
        ''' OMS1S01_DBLNUM0 to OMS1S01_DBLNUM8 are nine members, 34 to 42, so DBLNUMn is 34 + n.
        ''' </summary>
        OMS1S01_DBLNUM0
        OMS1S01_DBLNUM1
        OMS1S01_DBLNUM2
        OMS1S01_DBLNUM3
        OMS1S01_DBLNUM4
        OMS1S01_DBLNUM5
        OMS1S01_DBLNUM6
        OMS1S01_DBLNUM7
        OMS1S01_DBLNUM8

        ''' <summary>
        ''' The OMS1S10 group runs from 43 (OMS1S10_MEHOD1) to 60 (OMS1S10_REDUCTION); for example
        ''' OMS1S10_DIAMETER_1 is 45.
        ''' </summary>
        OMS1S10_MEHOD1
        OMS1S10_MEHOD2
        OMS1S10_DIAMETER_1
        OMS1S10_DIAMETER_2
        OMS1S10_THICK_1
        OMS1S10_THICK_2
        OMS1S10_DENSITY_1
        OMS1S10_DENSITY_IDX_1
        OMS1S10_DENSITY_2
        OMS1S10_DENSITY_IDX_2
        OMS1S10_MASS_1
        OMS1S10_MASS_2
        OMS1S10_BELT_MASS
        OMS1S10_EFFICIENCY
        OMS1S10_TEETH_NUM_1
        OMS1S10_TEETH_NUM_2
        OMS1S10_LOAD_MOMENT
        OMS1S10_REDUCTION

        ''' <summary>
        ''' OMS1S11 stores five triples from 61 to 75, so triple n starts at 61 + 3(n - 1): triple 5
        ''' starts at 73, and OMS1S11_CALC_RSLT_5 is 75. The overall OMS1S11_CALC_RSLT follows at
        ''' 76. The triples match the three fields of REC_OTHER_INERTIA_INDIVIDUAL, and the total
        ''' matches strInertiaTotalRslt.
        ''' </summary>
        OMS1S11_DENTUATU_1
        OMS1S11_MOMENT_TYPE_1
        OMS1S11_CALC_RSLT_1
        OMS1S11_DENTUATU_2
        OMS1S11_MOMENT_TYPE_2
        OMS1S11_CALC_RSLT_2
        OMS1S11_DENTUATU_3
        OMS1S11_MOMENT_TYPE_3
        OMS1S11_CALC_RSLT_3
        OMS1S11_DENTUATU_4
        OMS1S11_MOMENT_TYPE_4
        OMS1S11_CALC_RSLT_4
        OMS1S11_DENTUATU_5
        OMS1S11_MOMENT_TYPE_5
        OMS1S11_CALC_RSLT_5
        OMS1S11_CALC_RSLT

        ''' <summary>
        ''' Five cylinder slots of eleven members each cover 77 to 131. OMS1S03_CYL_ROTATION_n is 77
        ''' + 11(n - 1), so slot 3 starts at 99 and OMS1S03_CYL_MOMENT_RSLT_5 is 131.
        ''' </summary>
        OMS1S03_CYL_ROTATION_1
        OMS1S03_CYL_METHOD_1
        OMS1S03_CYL_HENSINUMU_1
        OMS1S03_CYL_D_1
        OMS1S03_CYL_L_1
        OMS1S03_CYL_ZAISITU_1
        OMS1S03_CYL_MITUDO_1
        OMS1S03_CYL_SITURYO_1
        OMS1S03_CYL_HENSIN_1
        OMS1S03_CYL_NUM_1
        OMS1S03_CYL_MOMENT_RSLT_1

        OMS1S03_CYL_ROTATION_2
        OMS1S03_CYL_METHOD_2
        OMS1S03_CYL_HENSINUMU_2
        OMS1S03_CYL_D_2
        OMS1S03_CYL_L_2
        OMS1S03_CYL_ZAISITU_2
        OMS1S03_CYL_MITUDO_2
        OMS1S03_CYL_SITURYO_2
        OMS1S03_CYL_HENSIN_2
        OMS1S03_CYL_NUM_2
        OMS1S03_CYL_MOMENT_RSLT_2

        OMS1S03_CYL_ROTATION_3
        OMS1S03_CYL_METHOD_3
        OMS1S03_CYL_HENSINUMU_3
        OMS1S03_CYL_D_3
        OMS1S03_CYL_L_3
        OMS1S03_CYL_ZAISITU_3
        OMS1S03_CYL_MITUDO_3
        OMS1S03_CYL_SITURYO_3
        OMS1S03_CYL_HENSIN_3
        OMS1S03_CYL_NUM_3
        OMS1S03_CYL_MOMENT_RSLT_3

        OMS1S03_CYL_ROTATION_4
        OMS1S03_CYL_METHOD_4
        OMS1S03_CYL_HENSINUMU_4
        OMS1S03_CYL_D_4
        OMS1S03_CYL_L_4
        OMS1S03_CYL_ZAISITU_4
        OMS1S03_CYL_MITUDO_4
        OMS1S03_CYL_SITURYO_4
        OMS1S03_CYL_HENSIN_4
        OMS1S03_CYL_NUM_4
        OMS1S03_CYL_MOMENT_RSLT_4

        OMS1S03_CYL_ROTATION_5
        OMS1S03_CYL_METHOD_5
        OMS1S03_CYL_HENSINUMU_5
        OMS1S03_CYL_D_5
        OMS1S03_CYL_L_5
        OMS1S03_CYL_ZAISITU_5
        OMS1S03_CYL_MITUDO_5
        OMS1S03_CYL_SITURYO_5
        OMS1S03_CYL_HENSIN_5
        OMS1S03_CYL_NUM_5
        OMS1S03_CYL_MOMENT_RSLT_5

        ''' <summary>
        ''' Five hollow slots of twelve members cover 132 to 191. OMS1S03_HOL_ROTATION_n is 132 +
        ''' 12(n - 1); for example, slot 4 starts at 168.
        ''' </summary>
        OMS1S03_HOL_ROTATION_1
        OMS1S03_HOL_METHOD_1
        OMS1S03_HOL_HENSINUMU_1
        OMS1S03_HOL_D1_1
        OMS1S03_HOL_D2_1
        OMS1S03_HOL_L_1
        OMS1S03_HOL_ZAISITU_1
        OMS1S03_HOL_MITUDO_1
        OMS1S03_HOL_SITURYO_1
        OMS1S03_HOL_HENSIN_1
        OMS1S03_HOL_NUM_1
        OMS1S03_HOL_MOMENT_RSLT_1
        OMS1S03_HOL_ROTATION_2
        OMS1S03_HOL_METHOD_2
        OMS1S03_HOL_HENSINUMU_2
        OMS1S03_HOL_D1_2
        OMS1S03_HOL_D2_2
        OMS1S03_HOL_L_2
        OMS1S03_HOL_ZAISITU_2
        OMS1S03_HOL_MITUDO_2
        OMS1S03_HOL_SITURYO_2
        OMS1S03_HOL_HENSIN_2
        OMS1S03_HOL_NUM_2
        OMS1S03_HOL_MOMENT_RSLT_2
        OMS1S03_HOL_ROTATION_3
        OMS1S03_HOL_METHOD_3
        OMS1S03_HOL_HENSINUMU_3
        OMS1S03_HOL_D1_3
        OMS1S03_HOL_D2_3
        OMS1S03_HOL_L_3
        OMS1S03_HOL_ZAISITU_3
        OMS1S03_HOL_MITUDO_3
        OMS1S03_HOL_SITURYO_3
        OMS1S03_HOL_HENSIN_3
        OMS1S03_HOL_NUM_3
        OMS1S03_HOL_MOMENT_RSLT_3
        OMS1S03_HOL_ROTATION_4
        OMS1S03_HOL_METHOD_4
        OMS1S03_HOL_HENSINUMU_4
        OMS1S03_HOL_D1_4
        OMS1S03_HOL_D2_4
        OMS1S03_HOL_L_4
        OMS1S03_HOL_ZAISITU_4
        OMS1S03_HOL_MITUDO_4
        OMS1S03_HOL_SITURYO_4
        OMS1S03_HOL_HENSIN_4
        OMS1S03_HOL_NUM_4

        ''' <summary>
        ''' The blank line above does not break the count: OMS1S03_HOL_MOMENT_RSLT_4 is 179, the
        ''' twelfth member of slot 4, and slot 5 starts at 180.
        ''' </summary>
        OMS1S03_HOL_MOMENT_RSLT_4
        OMS1S03_HOL_ROTATION_5
        OMS1S03_HOL_METHOD_5
        OMS1S03_HOL_HENSINUMU_5
        OMS1S03_HOL_D1_5
        OMS1S03_HOL_D2_5
        OMS1S03_HOL_L_5
        OMS1S03_HOL_ZAISITU_5
        OMS1S03_HOL_MITUDO_5
        OMS1S03_HOL_SITURYO_5
        OMS1S03_HOL_HENSIN_5
        OMS1S03_HOL_NUM_5
        OMS1S03_HOL_MOMENT_RSLT_5
        ''' <summary>
        ''' Five rectangular slots of twelve cover 192 to 251. OMS1S03_REC_ROTATION_n is 192 + 12(n
        ''' - 1), so slot 5 starts at 240 and ends with OMS1S03_REC_MOMENT_RSLT_5 at 251.
        ''' </summary>
        OMS1S03_REC_ROTATION_1
        OMS1S03_REC_METHOD_1
        OMS1S03_REC_HENSINUMU_1
        OMS1S03_REC_A_1
        OMS1S03_REC_B_1
        OMS1S03_REC_C_1
        OMS1S03_REC_ZAISITU_1
        OMS1S03_REC_MITUDO_1
        OMS1S03_REC_SITURYO_1
        OMS1S03_REC_HENSIN_1
        OMS1S03_REC_NUM_1
        OMS1S03_REC_MOMENT_RSLT_1
        OMS1S03_REC_ROTATION_2
        OMS1S03_REC_METHOD_2
        OMS1S03_REC_HENSINUMU_2
        OMS1S03_REC_A_2
        OMS1S03_REC_B_2
        OMS1S03_REC_C_2
        OMS1S03_REC_ZAISITU_2
        OMS1S03_REC_MITUDO_2
        OMS1S03_REC_SITURYO_2
        OMS1S03_REC_HENSIN_2
        OMS1S03_REC_NUM_2
        OMS1S03_REC_MOMENT_RSLT_2
        OMS1S03_REC_ROTATION_3
        OMS1S03_REC_METHOD_3
        OMS1S03_REC_HENSINUMU_3
        OMS1S03_REC_A_3
        OMS1S03_REC_B_3
        OMS1S03_REC_C_3
        OMS1S03_REC_ZAISITU_3
        OMS1S03_REC_MITUDO_3
        OMS1S03_REC_SITURYO_3
        OMS1S03_REC_HENSIN_3
        OMS1S03_REC_NUM_3
        OMS1S03_REC_MOMENT_RSLT_3
        OMS1S03_REC_ROTATION_4
        OMS1S03_REC_METHOD_4
        OMS1S03_REC_HENSINUMU_4
        OMS1S03_REC_A_4
        OMS1S03_REC_B_4
        OMS1S03_REC_C_4
        OMS1S03_REC_ZAISITU_4
        OMS1S03_REC_MITUDO_4
        OMS1S03_REC_SITURYO_4
        OMS1S03_REC_HENSIN_4
        OMS1S03_REC_NUM_4
        OMS1S03_REC_MOMENT_RSLT_4
        OMS1S03_REC_ROTATION_5
        OMS1S03_REC_METHOD_5
        OMS1S03_REC_HENSINUMU_5
        OMS1S03_REC_A_5
        OMS1S03_REC_B_5
        OMS1S03_REC_C_5
        OMS1S03_REC_ZAISITU_5
        OMS1S03_REC_MITUDO_5
        OMS1S03_REC_SITURYO_5
        OMS1S03_REC_HENSIN_5
        OMS1S03_REC_NUM_5
        OMS1S03_REC_MOMENT_RSLT_5

        ''' <summary>
        ''' Five linear slots of four cover 252 to 271. OMS1S03_LIN_TANI_IDOU_n is 252 + 4(n - 1),
        ''' and each slot holds the four data fields of REC_LINEAR.
        ''' </summary>
        OMS1S03_LIN_TANI_IDOU_1
        OMS1S03_LIN_SITURYO_1
        OMS1S03_LIN_NUM_1
        OMS1S03_LIN_MOMENT_RSLT_1
        OMS1S03_LIN_TANI_IDOU_2
        OMS1S03_LIN_SITURYO_2
        OMS1S03_LIN_NUM_2
        OMS1S03_LIN_MOMENT_RSLT_2
        OMS1S03_LIN_TANI_IDOU_3
        OMS1S03_LIN_SITURYO_3
        OMS1S03_LIN_NUM_3
        OMS1S03_LIN_MOMENT_RSLT_3
        OMS1S03_LIN_TANI_IDOU_4
        OMS1S03_LIN_SITURYO_4
        OMS1S03_LIN_NUM_4
        OMS1S03_LIN_MOMENT_RSLT_4
        OMS1S03_LIN_TANI_IDOU_5
        OMS1S03_LIN_SITURYO_5
        OMS1S03_LIN_NUM_5
        OMS1S03_LIN_MOMENT_RSLT_5

        ''' <summary>
        ''' OMS1S13_LAST_TAB stands alone at 272, between the OMS1S03 slots and the OMS1S13 group.
        ''' </summary>
        OMS1S13_LAST_TAB


        ''' <summary>
        ''' The OMS1S13 group holds one record per shape, not five. The cylinder takes 273 to 282
        ''' (ten members, one fewer than an OMS1S03 cylinder slot), the hollow cylinder 283 to 293,
        ''' the rectangle 294 to 304 and direct input 305 to 307.
        ''' </summary>
        OMS1S13_CYL_ROTATION
        OMS1S13_CYL_METHOD
        OMS1S13_CYL_HENSINUMU
        OMS1S13_CYL_D
        OMS1S13_CYL_L
        OMS1S13_CYL_ZAISITU
        OMS1S13_CYL_MITUDO
        OMS1S13_CYL_SITURYO
        OMS1S13_CYL_NUM
        OMS1S13_CYL_MOMENT_RSLT
        OMS1S13_HOL_ROTATION
        OMS1S13_HOL_METHOD
        OMS1S13_HOL_HENSINUMU
        OMS1S13_HOL_D1
        OMS1S13_HOL_D2
        OMS1S13_HOL_L
        OMS1S13_HOL_ZAISITU
        OMS1S13_HOL_MITUDO
        OMS1S13_HOL_SITURYO
        OMS1S13_HOL_NUM
        OMS1S13_HOL_MOMENT_RSLT
        OMS1S13_REC_ROTATION
        OMS1S13_REC_METHOD
        OMS1S13_REC_HENSINUMU
        OMS1S13_REC_A
        OMS1S13_REC_B
        OMS1S13_REC_C
        OMS1S13_REC_ZAISITU
        OMS1S13_REC_MITUDO
        OMS1S13_REC_SITURYO
        OMS1S13_REC_NUM
        OMS1S13_REC_MOMENT_RSLT
        OMS1S13_DIR_MOMENT_INPUT
        OMS1S13_DIR_SITURYO
        OMS1S13_DIR_MOMENT_RSLT
        ''' <summary>
        ''' The OMS1S12 load-torque members are 308 to 313.
        ''' </summary>
        OMS1S12_METHOD
        OMS1S12_SITURYO
        OMS1S12_HANKEI
        OMS1S12_MASATU
        OMS1S12_DISP_TORK
        OMS1S12_CALC_SITURYO

        ''' <summary>
        ''' The OMS1S02 group covers 314 to 347. It ends with six combo entries, OMS1S02_CMBO_1 at
        ''' 341 through OMS1S02_CMBO_6 at 346, followed by OMS1S02_INP_SAFE at 347.
        ''' </summary>
        OMS1S02_MOTORNAME
        OMS1S02_ORGNAME
        OMS1S02_RSLT
        OMS1S02_SERISE_NAME
        OMS1S02_VOLT_NAME
        OMS1S02_DRVTYPE_NAME
        OMS1S02_GIYA_NAME
        OMS1S02_EB_NAME
        OMS1S02_LOAD_SAFETY
        OMS1S02_SAFETY
        OMS1S02_MAX_SAFETY
        OMS1S02_EFFECT_SAFETY
        OMS1S02_ALLOW_MOMENT
        OMS1S02_ROTOR_INERTIA
        OMS1S02_ACCEL_RATE
        OMS1S02_MOUNT_ANGLE
        OMS1S02_MAX_SPEED
        OMS1S02_CABLE_UMU
        OMS1S02_CABLE_LEN
        OMS1S02_ST_SAFETY_RSLT
        OMS1S02_ST_INERTIA_RSLT
        OMS1S02_ST_ACCELERATION_RSLT
        OMS1S02_SV_INERTIA_RSLT
        OMS1S02_SV_LOADSAFETY_RSLT
        OMS1S02_SV_EFFECTLOADSAFETY_RSLT
        OMS1S02_SV_MAXLOAD_SAFETY
        OMS1S02_MAX_SPEED_FLG
        OMS1S02_CMBO_1
        OMS1S02_CMBO_2
        OMS1S02_CMBO_3
        OMS1S02_CMBO_4
        OMS1S02_CMBO_5
        OMS1S02_CMBO_6
        OMS1S02_INP_SAFE


        ''' <summary>
        ''' Five CALC_/DISP_ pairs run from 348 (CALC_KAJU) to 357 (DISP_RPM).
        ''' </summary>
        CALC_KAJU
        DISP_KAJU
        CALC_LOAD_VAL
        DISP_LOAD_VAL
        CALC__INERTIA_VAL
        DISP_INERTIA_VAL
        CALC_UNIT
        DISP_UNIT
        CALC_RPM
        DISP_RPM

        ''' <summary>
        ''' DECACCEL_TORQUE, DECSYOYOU_TORQUE and DECROTOR are 358, 359 and 360; the blank lines
        ''' between them skip no values.
        ''' </summary>
        DECACCEL_TORQUE

        DECSYOYOU_TORQUE

        DECROTOR

        ''' <summary>
        ''' ACCEL_RATE to PULS_VELOCITY are 361 to 364, then MAX_TEIKAKU_TORQUE is 365 and
        ''' MAX_SYUNJI_TORQUE 366.
        ''' </summary>
        ACCEL_RATE
        KIKOU_INERTIA
        PULS_NUM
        PULS_VELOCITY

        MAX_TEIKAKU_TORQUE

        MAX_SYUNJI_TORQUE


        ''' <summary>
        ''' AMTMOV is 367 and DISP_WORK_MASS 371, one below the fixed 372. Inserting any member
        ''' above this point pushes DISP_WORK_MASS to 372, the same value as TABLE_WORK_INERTIA. VB
        ''' accepts duplicate enum values, so the clash compiles and two names then share one
        ''' number.
        ''' </summary>
        AMTMOV
        CALC_WORK_INERTIA
        DISP_WORK_INERTIA
        CALC_WORK_MASS
        DISP_WORK_MASS
        ''' <summary>
        ''' Fixing the value here pins this member and the two after it, whatever happens above:
        ''' TABLE_WORK_INERTIA_PRINT is 373 and FILE_CNT 374.
        ''' </summary>
        TABLE_WORK_INERTIA = 372
        TABLE_WORK_INERTIA_PRINT
        ''' <summary>
        ''' FILE_CNT is one past the last data member, 374. An array with one slot per member needs
        ''' the upper bound FILE_CNT - 1, which is 373; Dim a(FILE_CNT) would give 375 slots, one of
        ''' them spare.
        ''' </summary>
        FILE_CNT
    End Enum

End Class
