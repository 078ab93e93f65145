''' <summary>
''' Fills the lvShapeList list view with the purpose, diagram type and name of one shape. makeForm
''' joins the shape, DiagramType and purpose tables on the given shape's type ID and ID, skips rows
''' whose shape or purpose is flagged deleted, and adds one three-column item per row, ordered by
''' purpose display order, diagram type ID and shape display order.
''' </summary>
Public Class frmShapeList

#Region "publicメソッド"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' フォーム作成処理(この処理でフォームに表示する情報を作成します)
    ''' </summary>
    ''' <param name="p_cls_shape">図形</param>
    ''' -----------------------------------------------------------------------------
    Public Function makeForm(ByVal p_cls_shape As clsShape) As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        ''リストビューを構成する文字列
        Dim s(2) As String
        ' TypeID and ID are written into the SQL as unquoted literals, so they must render as
        ' numbers.
        Dim sqlstatement As String
        'リターン値
        Dim bReturn As Boolean = False

        'SQL文
        sqlstatement = " select pp.name," _
                     & "dt.name ," _
                     & "sh.name " _
                     & " from shape as sh,DiagramType as dt,purpose as pp " _
                     & " where" _
                     & "(sh.shapeTypeID = " & p_cls_shape.TypeID & ") " _
                     & " and sh.ID = " & p_cls_shape.ID _
                     & " and sh.DiagramTypeID = dt.id " _
                     & " and sh.purposeid = pp.id" _
                     & " and sh.deleteFlag = 0 " _
                     & " and pp.deleteFlag = 0 " _
                     & " order by pp.displayOrder, " _
                     & " dt.id, sh.DisplayOrder"

        Using oReader As OleDb.OleDbDataReader = modCommon.dbAccess.executeQuery(sqlstatement)
            Try
                ' Read関数は、読み込み成功でTrue、終端でFalseを返す
                While (oReader.Read() = True)
                    ' The same three-element array is refilled for each row before it is passed to
                    ' a new item.
                    s(0) = oReader("pp.name") '目的
                    s(1) = oReader("dt.name")   '図表区分 
                    s(2) = oReader("sh.name")   '図形
                    'リストビューにSQLの検索結果を反映
                    lvShapeList.Items.Add(New ListViewItem(s))
                End While
            Finally
                If oReader IsNot Nothing Then
                    oReader.Close()
                End If
            End Try
        End Using

        ' Only reached when the query and reading succeed; exceptions propagate to the caller, so
        ' False is never returned.
        bReturn = True
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return bReturn
    End Function
#End Region

End Class
