' Lets the user pick a diagram type and a purpose, lists the matching ExcelFile names in a checked
' list, and opens each checked file. Load fills both drop-downs first and only then sets
' _event_flag. After that, a change in either drop-down clears the list and reloads it through
' zSetExcelList.
Imports System.Windows.Forms
Imports System.Data.OleDb
Public Class frmExcelMaintenance

    ''' <summary>
    ''' While this is False, the selection handlers skip zSetExcelList, so filling the drop-downs
    ''' during Load runs no query.
    ''' </summary>
    Dim _event_flag As Boolean = False

    Private Sub frmExcelMaintenance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        SetDiagramType(ddlDiagramType)
        SetPurpose(ddlPurpose)

        _event_flag = True

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    Private Sub ddlPurpose_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlPurpose.SelectedIndexChanged

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        If _event_flag = True Then
            zSetExcelList()
        End If

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    Private Sub zSetExcelList()

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Me.chlExcelList.Items.Clear()

        ' Both SelectedValue objects are converted implicitly to Integer before being concatenated
        ' into the SQL.
        Dim purposeId As Integer = ddlPurpose.SelectedValue
        Dim DiagramTypeId As Integer = ddlDiagramType.SelectedValue


        ' For example, DiagramTypeId 2 and purposeId 5 give "where DiagramTypeID = 2 and purposeID
        ' = 5".
        Dim SQL As String = " select * from ExcelFile " & _
                            " where DiagramTypeID = " & DiagramTypeId & _
                            " and purposeID = " & purposeId

        Using OdataReader As OleDbDataReader = DbAccess.executeQuery(SQL)

            Try
                While OdataReader.Read

                    ' Only the Name column is kept, and btnDisplay_Click later treats it as a file
                    ' name under CG_APP_CONF_PATH.
                    Me.chlExcelList.Items.Add(OdataReader.GetString(OdataReader.GetOrdinal( _
                        "Name")))

                End While
            Finally
                If OdataReader IsNot Nothing Then
                    OdataReader.Close()
                End If
            End Try

        End Using

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    Private Sub ddlDiagramType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlDiagramType.SelectedIndexChanged

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        If _event_flag = True Then
            zSetExcelList()
        End If

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub


    Private Sub btnDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplay.Click

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        ' With nothing checked the loop body never runs.
        For loop01 As Integer = 0 To Me.chlExcelList.CheckedItems.Count - 1

            Dim FilePath As String = System.IO.Path.Combine(CG_APP_CONF_PATH, Me.chlExcelList.CheckedItems(loop01))

            If System.IO.File.Exists(FilePath) Then
                ' Opens the file with the program registered for its extension.
                System.Diagnostics.Process.Start(FilePath)
            Else
                ' A missing file shows an error dialog, and the loop moves on to the next checked
                ' item.
                MsgBox("指定されたファイルは存在しません。" & vbCrLf & _
                       "システムに不整合が発生しています、販売元へご連絡ください。", _
                       MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_ERROR)
            End If

        Next

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub
End Class
