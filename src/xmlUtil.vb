' Loads XML files and pulls values out of them: GetXmlDocument parses a file into a document, and
' the other functions take that document or a node and return attribute values, element text, or a
' node reached by a slash-separated path of child names. Access and path-length failures on load
' show a message and return Nothing, while malformed XML is logged and rethrown, so callers must
' handle both a Nothing result and an XmlException. The value functions return ArrayLists in
' document order.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Collections


'##################################################################################
'Object　 　　：XML操作ライブラリ
'Module　　　 ：
'機能　　　　 ：XMLの操作を行う。
'##################################################################################

Module xmlUtil

    '==================================================================================
    'Function名 : GetXmlDocument
    '機能　     : XmlDocumentを読み込む
    '引数     　: p_str_path          XMLファイルパス
    '戻り値　  : XmlDocument
    '==================================================================================
    Friend Function GetXmlDocument(ByVal p_str_path As String) As XmlDocument

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim v_xmlDoc As XmlDocument

        Try
            v_xmlDoc = New XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities referenced by the
            ' file.
            v_xmlDoc.XmlResolver = Nothing
            ' Errors other than the three caught below, such as a missing file, reach the caller
            ' unchanged.
            v_xmlDoc.Load(p_str_path)
            GetXmlDocument = v_xmlDoc

        Catch ax As UnauthorizedAccessException
            MsgBox("下記の設定ファイルへのアクセスが拒否されました。" & vbCrLf & p_str_path, MsgBoxStyle.OkOnly, modConst.CG_DIALOG_TITLE_ERROR)
            v_xmlDoc = Nothing
            clsLogger.getInstance.WriteLog(ax.ToString, clsLogger.logMode._error)
            GetXmlDocument = v_xmlDoc

        Catch ax As PathTooLongException
            MsgBox("指定されたファイル名ではパスが長すぎるため正しく処理できません。" & vbCrLf & _
                   "より浅い階層のフォルダでの作業をお試しください。", MsgBoxStyle.OkOnly, modConst.CG_DIALOG_TITLE_ERROR)
            v_xmlDoc = Nothing
            clsLogger.getInstance.WriteLog(ax.ToString, clsLogger.logMode._error)
            GetXmlDocument = v_xmlDoc

        Catch ax As XmlException
            clsLogger.getInstance.WriteLog(ax.ToString, clsLogger.logMode._error)
            ' Malformed content gives no message box here; the caller decides what the user sees.
            Throw ax

        End Try

    End Function

    '==================================================================================
    'Function名 : GetElementAttributes
    '機能　     : 指定エレメントから属性群を取得する
    '引数 　　  :p_xmlDoc           対象XMLドキュメント
    '　　　     :p_elementName     抽出対象エレメント名
    '　　　     :p_attribute       抽出対象属性名
    '戻り値    : ArrayList 属性値配列
    '==================================================================================
    Friend Function GetElementAttributes(ByVal p_xmlDoc As XmlDocument, _
                                         ByVal p_str_elementName As String, _
                                         ByVal p_str_AttributeName As String) As ArrayList
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim v_int_loop As Integer
        Dim v_arrayList As New ArrayList
        Dim v_xmlNodeList As XmlNodeList

        ' Matching elements are found at any depth in the whole document and returned in document
        ' order.
        v_xmlNodeList = p_xmlDoc.GetElementsByTagName(p_str_elementName)

        For v_int_loop = 0 To v_xmlNodeList.Count - 1
            ' Elements without the attribute are skipped, so the list can be shorter than the
            ' element count: three matching elements, one lacking the attribute, give two values.
            If v_xmlNodeList.Item(v_int_loop).Attributes.ItemOf(p_str_AttributeName) IsNot Nothing Then
                v_arrayList.Add(v_xmlNodeList.Item(v_int_loop).Attributes.ItemOf(p_str_AttributeName).Value)
            End If
        Next

        GetElementAttributes = v_arrayList

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Function

    '==================================================================================
    'Function名 : GetElementValues
    '機能　     : 指定エレメントから値の群を取得する
    '引数 　　  :p_xmlDoc           対象XMLドキュメント
    '　　　     :p_elementName     抽出対象エレメント名
    '戻り値    : ArrayList 値配列
    '==================================================================================
    Friend Function GetElementValues(ByVal p_xmlDoc As XmlDocument, ByVal p_str_elementName As String) As ArrayList
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim v_int_loop As Integer
        Dim v_arrayList As New ArrayList
        Dim v_xmlNodeList As XmlNodeList

        v_xmlNodeList = p_xmlDoc.GetElementsByTagName(p_str_elementName)

        For v_int_loop = 0 To v_xmlNodeList.Count - 1
            ' Only the first child's value is taken: <a>text</a> gives "text", <a>one<b/>two</a>
            ' gives only "one", and <a><b>x</b></a> adds Nothing because an element node has no
            ' Value. An empty <a/> has no children and adds an empty string through InnerText.
            If v_xmlNodeList.Item(v_int_loop).HasChildNodes Then
                v_arrayList.Add(v_xmlNodeList.Item(v_int_loop).FirstChild.Value)
            Else
                v_arrayList.Add(v_xmlNodeList.Item(v_int_loop).InnerText)
            End If
        Next

        GetElementValues = v_arrayList

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Function

    '==================================================================================
    'Function名 : GetNode
    '機能　     : 指定パスのノードを取得する
    '引数       : p_xml_node     対象XMLノード
    '           : p_str_url      aaa/bbb/ccc のような形式.
    '戻り値    : XmlNode
    '==================================================================================
    Friend Function GetNode(ByVal p_xml_node As XmlNode, ByVal p_str_url As String) As XmlNode
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim v_int_loop As Integer
        Dim v_str_url As String
        ' The first segment is split off at the first slash: "aaa/bbb/ccc" looks for "aaa" here
        ' and passes "bbb/ccc" on. A slash at index 0 is not treated as a separator, so the whole
        ' string is matched as one name.
        If p_str_url.IndexOf("/") > 0 Then
            v_str_url = p_str_url.Substring(0, p_str_url.IndexOf("/"))
        Else
            v_str_url = p_str_url
        End If
        ' Only direct children are searched and the loop never stops early, so when several
        ' children share the name the last one wins, even if its remaining path finds nothing.
        ' With no match the function returns Nothing.
        For v_int_loop = 0 To p_xml_node.ChildNodes.Count - 1
            If p_xml_node.ChildNodes.Item(v_int_loop).Name = v_str_url Then
                GetNode = p_xml_node.ChildNodes.Item(v_int_loop)
                If Not v_str_url.Equals(p_str_url) Then
                    ' Each recursive level resolves one segment and logs its own start and end
                    ' entries.
                    GetNode = GetNode(GetNode, p_str_url.Substring(p_str_url.IndexOf("/") + 1))
                End If
            End If
        Next
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Function

End Module
