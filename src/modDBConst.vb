''' <summary>
''' Holds the fixed names and codes shared with the database layer: two table names, two column
''' names, three code categories, the item-type codes with their display names, and the
''' input-condition codes. Item types are Integer codes while input conditions are String codes, so
''' each must be compared with a value of its own type.
''' </summary>
Module modDBConst

    'テーブル名
    '目的
    Public Const TABLE_NAME_PURPOSE As String = "Purpose"
    '図の種別
    Public Const TABLE_NAME_DIAGRAMTYPE As String = "DiagramType"

    'カラム
    'ID
    Public Const COLUMN_NAME_ID As String = "ID"
    '名称
    Public Const COLUMN_NAME_NAME As String = "NAME"

    ' コード(item)  種類
    '項目の型コード
    Public Const CODE_TYPE_ITEM_TYPE As String = "Type"
    '入力条件コード
    Public Const CODE_TYPE_INPUT_CONDITION As String = "InputCondition"
    '拡張項目ページ名
    Public Const CODE_TYPE_EXTEND_PAGE_NAME As String = "ExtItem"

    ' コード(item)  コード
    ' 項目の型 Type
    Public Const ITEM_TYPE_LABEL As Integer = 1
    ''' <summary>
    ''' Item-type codes run from 1 to 23 with no gaps, ITEM_TYPE_LABEL above being 1, so a new type
    ''' would take 24.
    ''' </summary>
    Public Const ITEM_TYPE_SINGLE_LINE_TEXT As Integer = 2
    Public Const ITEM_TYPE_LIST_BOX As Integer = 3
    Public Const ITEM_TYPE_COMBO_BOX As Integer = 4
    Public Const ITEM_TYPE_RADIO_BUTTON As Integer = 5
    Public Const ITEM_TYPE_CHECK_BOX As Integer = 6
    Public Const ITEM_TYPE_COMMAND_BUTTON As Integer = 7
    Public Const ITEM_TYPE_FRAME As Integer = 8
    Public Const ITEM_TYPE_PAGE As Integer = 9
    ''' <summary>
    ''' Codes 10 to 14, 18, 22 and 23 carry the EXT prefix; the other codes do not.
    ''' </summary>
    Public Const ITEM_TYPE_EXT_TEXT As Integer = 10
    Public Const ITEM_TYPE_EXT_MULTI_LINE_TEXT As Integer = 11
    Public Const ITEM_TYPE_EXT_COMBO_BOX As Integer = 12
    Public Const ITEM_TYPE_EXT_CHECK_BOX As Integer = 13
    Public Const ITEM_TYPE_EXT_RADIO_BUTTON As Integer = 14
    ''' <summary>
    ''' Codes 15 to 17 form the process-information group, with separate codes for the ID and the
    ''' name forms.
    ''' </summary>
    Public Const ITEM_TYPE_PROCESS_INFO As Integer = 15
    Public Const ITEM_TYPE_PROCESS_INFO_ID As Integer = 16
    Public Const ITEM_TYPE_PROCESS_INFO_NAME As Integer = 17
    Public Const ITEM_TYPE_EXT_GENRE As Integer = 18
    Public Const ITEM_TYPE_DROPDOWN_LIST As Integer = 19
    Public Const ITEM_TYPE_MULTI As Integer = 20
    Public Const ITEM_TYPE_LIST_BOX_SINGLE As Integer = 21
    Public Const ITEM_TYPE_EXT_CHECK_TEXT As Integer = 22
    Public Const ITEM_TYPE_EXT_RADIO_TEXT As Integer = 23
    ' 項目の型 Type 文字列
    Public Const ITEM_TYPE_NAME_LABEL As String = "ラベル"
    ''' <summary>
    ''' The display names follow the same order as codes 1 to 23, ITEM_TYPE_NAME_LABEL above going
    ''' with code 1.
    ''' </summary>
    Public Const ITEM_TYPE_NAME_SINGLE_LINE_TEXT As String = "単一行テキスト"
    Public Const ITEM_TYPE_NAME_LIST_BOX As String = "リストボックス"
    Public Const ITEM_TYPE_NAME_COMBO_BOX As String = "コンボボックス"
    Public Const ITEM_TYPE_NAME_RADIO_BUTTON As String = "ラジオボタン"
    Public Const ITEM_TYPE_NAME_CHECK_BOX As String = "チェックボックス"
    Public Const ITEM_TYPE_NAME_COMMAND_BUTTON As String = "コマンドボタン"
    Public Const ITEM_TYPE_NAME_FRAME As String = "フレーム"
    Public Const ITEM_TYPE_NAME_PAGE As String = "ページ"
    Public Const ITEM_TYPE_NAME_EXT_TEXT As String = "拡張項目テキスト"
    Public Const ITEM_TYPE_NAME_EXT_MULTI_LINE_TEXT As String = "拡張項目複数行テキスト"
    Public Const ITEM_TYPE_NAME_EXT_COMBO_BOX As String = "拡張項目コンボボックス"
    Public Const ITEM_TYPE_NAME_EXT_CHECK_BOX As String = "拡張項目チェックボックス"
    Public Const ITEM_TYPE_NAME_EXT_RADIO_BUTTON As String = "拡張項目ラジオボタン"
    Public Const ITEM_TYPE_NAME_PROCESS_INFO As String = "プロセス情報"
    Public Const ITEM_TYPE_NAME_PROCESS_INFO_ID As String = "プロセス情報(ID)"
    Public Const ITEM_TYPE_NAME_PROCESS_INFO_NAME As String = "プロセス情報（名称）"
    Public Const ITEM_TYPE_NAME_EXT_GENRE As String = "拡張項目分類"
    Public Const ITEM_TYPE_NAME_DROPDOWN_LIST As String = "ドロップダウンリスト"
    ''' <summary>
    ''' At position 20 this name lines up with ITEM_TYPE_MULTI, so the pair does not share an
    ''' identifier suffix.
    ''' </summary>
    Public Const ITEM_TYPE_NAME_MULTI_LINE_TEXT As String = "複数行テキスト"
    Public Const ITEM_TYPE_NAME_LIST_BOX_SINGLE As String = "リストボックス（単）"
    Public Const ITEM_TYPE_NAME_EXT_CHECK_TEXT As String = "拡張項目チェック（直）"
    Public Const ITEM_TYPE_NAME_EXT_RADIO_TEXT As String = "拡張項目ラジオ（直）"

    ' 入力条件 CODE_TYPE_INPUT_CONDITION
    Public Const INPUT_CONDITION_MUST As String = "1"
    ''' <summary>
    ''' Input-condition codes are the strings "1" to "7" rather than numbers, so a stored value such
    ''' as "01" will not equal any of them in a string comparison.
    ''' </summary>
    Public Const INPUT_CONDITION_NUMERIC As String = "2"
    Public Const INPUT_CONDITION_DUPLICATION As String = "3"
    Public Const INPUT_CONDITION_ALP_NUMERIC As String = "4"
    Public Const INPUT_CONDITION_NUMERIC_ERROR_BETWEEN As String = "5"
    Public Const INPUT_CONDITION_DATE_ERROR As String = "6"
    Public Const INPUT_CONDITION_ALP_NUMERIC_SIGN As String = "7"

    ''' <summary>
    ''' EXTITEM differs from the ExtItem code category above only in letter case, so a
    ''' case-sensitive comparison treats the two as different values.
    ''' </summary>
    Public Const EXTENT_ITEM_COMMON_NAME As String = "EXTITEM"

End Module
