' Runs the print dialog's custom-view and page-setup controls. A saved view is a system setting
' whose key is _viewSettingsKey plus the view name. Its value joins the query, calculated-field
' and group-by text with "|". The three view text boxes are the working copy that the save,
' delete, edit and display handlers read or write. Printer and page choices live in the shared
' _prtSettings and _pgSettings fields, and the landscape radio button is kept in step with
' _pgSettings. Exceptions are logged rather than raised.
Option Explicit On

Imports System.Drawing.Printing
Imports NewEssentialsBase.dataGlobals
Imports NewEssentialsBase.modMain

Partial Friend Class dlgPrint
    Inherits baseDlg

#Region " Viewing "
    ''' <summary>
    ''' Saving under a different name while a view is selected can replace the old one. The old
    ''' setting is deleted only if the user agrees and the new save succeeds. An empty name, which
    ''' is what InputBox returns on cancel, does nothing.
    ''' </summary>
    Private Sub btnViewSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewSave.Click
        Dim oldViewName As String = cboViewList.Text
        Dim delOld As Boolean = False
        Try
            Dim viewName As String = InputBox("Edit the name for this Custom View.", "Enter Name", oldViewName)
            If viewName.Length > 0 Then
                If oldViewName.Length > 0 And oldViewName <> viewName Then
                    If MessageBox.Show("Do you want to replace the current saved View with this one?", "Replace View?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        delOld = True
                    End If
                End If
                Dim viewList As String
                viewList = txtViewQry.Text & "|" & txtViewCalc.Text & "|" & txtViewGrp.Text
                ' For example, the name "Sales" is stored under _viewSettingsKey & "Sales" with
                ' the value "query|calc|group".
                If gBase.SaveSystemSetting(_viewSettingsKey & viewName, viewList, False, "", False) Then
                    ' Saving over an existing name reuses its combo entry, so only new names are
                    ' added and selected.
                    If Not cboViewList.Items.Contains(viewName) Then
                        cboViewList.Items.Add(viewName)
                        cboViewList.Text = viewName
                    End If
                Else
                    ' When the save fails, delOld is cleared so the old view is never removed
                    ' without a replacement.
                    delOld = False
                End If
                If delOld Then
                    ' The old setting's key is found by its full setting name before deletion. The
                    ' combo entry is dropped only if the delete succeeds.
                    If gBase.DeleteSystemSetting(gBase.KeyIDByNavigator(gBase._tblSysSettings, _viewSettingsKey & oldViewName)) Then
                        cboViewList.Items.Remove(oldViewName)
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Nothing changes unless the key lookup returns a non-empty key and the delete succeeds. Only
    ''' then are the combo text and all three view boxes cleared.
    ''' </summary>
    Private Sub btnViewDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDel.Click
        Dim oldViewName As String = cboViewList.Text
        Try
            If oldViewName.Length > 0 Then
                If MessageBox.Show("Do you want to remove this Custom View from the list?", "Delete Selection?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Dim oldKey As String = gBase.KeyIDByNavigator(gBase._tblSysSettings, _viewSettingsKey & oldViewName)
                    If oldKey.Length > 0 Then
                        If gBase.DeleteSystemSetting(oldKey) Then
                            cboViewList.Items.Remove(oldViewName)
                            cboViewList.Text = ""
                            txtViewQry.Text = ""
                            txtViewCalc.Text = ""
                            txtViewGrp.Text = ""
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnViewDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDisplay.Click
        ShowCustomView()
    End Sub
    ''' <summary>
    ''' Calculated fields are inserted before the group-by text, so grouping applies to a query that
    ''' already holds the calculated fields. An empty box skips its step.
    ''' </summary>
    Private Sub ShowCustomView()
        'Verify query Aka display results
        Dim sqlQuery As String = txtViewQry.Text
        Dim cString As String = mData.CurrentConnectionString
        Try
            If txtViewCalc.Text.Length > 0 Then
                sqlQuery = mData.InsertCalculatedFields(sqlQuery, txtViewCalc.Text)
            End If
            If txtViewGrp.Text.Length > 0 Then
                sqlQuery = mData.InsertGroupByText(sqlQuery, txtViewGrp.Text)
            End If

            gData.VerifyQuery(sqlQuery, cString, 0, True, True)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' The query builder edits local copies. The text boxes are updated only when it returns True,
    ''' so a cancel leaves them unchanged.
    ''' </summary>
    Private Sub btnViewEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewEdit.Click
        Dim sqlQuery As String = txtViewQry.Text
        Dim calcStr As String = txtViewCalc.Text
        Dim grpStr As String = txtViewGrp.Text
        Dim cString As String = mData.CurrentConnectionString
        Dim dbType As String = mData.CurrentDatabaseType
        Dim sqlStr As String = ""
        If mData.ShowQueryBuilder(sqlQuery, calcStr, grpStr, dbType, sqlStr, cString) Then
            txtViewQry.Text = sqlQuery
            txtViewCalc.Text = calcStr
            txtViewGrp.Text = grpStr
        End If
    End Sub
#End Region

#Region " PrintOut "
    Private Sub btnPrtrSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrtrSetup.Click
        ShowPrintSetupDialog()
    End Sub
    ''' <summary>
    ''' The dialog opens on the current _prtSettings. On OK the chosen settings replace that field,
    ''' and the orientation is taken from the landscape radio button.
    ''' </summary>
    Private Sub ShowPrintSetupDialog()
        Dim thisDialog As New PrintDialog
        With thisDialog
            Try
                .PrinterSettings = _prtSettings
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    _prtSettings = thisDialog.PrinterSettings
                    _pgSettings.Landscape = rBtnL.Checked
                End If
            Catch ex As Exception
                gLogs.WriteToLog(ex, True, "")
            End Try
        End With
    End Sub
    Private Sub btnPageSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageSettings.Click
        ShowPageSettings()
    End Sub
    ''' <summary>
    ''' The margins in _pgSettings are copied into the printer's default page settings before the
    ''' dialog opens. The radio button's orientation is pushed into _pgSettings first and read back
    ''' afterwards, so the two agree.
    ''' </summary>
    Private Sub ShowPageSettings()
        Try
            With _prtSettings.DefaultPageSettings.Margins
                .Top = _pgSettings.Margins.Top
                .Bottom = _pgSettings.Margins.Bottom
                .Left = _pgSettings.Margins.Left
                .Right = _pgSettings.Margins.Right
            End With
            With _pgSettings
                .PaperSize = _pgSettings.PaperSize
                .PaperSource = _pgSettings.PaperSource
                .Landscape = rBtnL.Checked
                _pgSettings = gDialogs.ShowPageSetupDialog(_pgSettings)
                rBtnL.Checked = _pgSettings.Landscape
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' The margins are joined in Right|Left|Top|Bottom order. For example, right 100, left 50, top
    ''' 75 and bottom 75 give "100|50|75|75". The result is an empty string when _pgSettings is
    ''' Nothing, and "50|50|50|50" if reading the margins throws.
    ''' </summary>
    Private Function PrintSettingMargins() As String
        Dim s As String = ""
        Try
            If _pgSettings IsNot Nothing Then
                s = _pgSettings.Margins.Right.ToString & "|" & _pgSettings.Margins.Left.ToString & "|" & _
                            _pgSettings.Margins.Top.ToString & "|" & _pgSettings.Margins.Bottom.ToString
            End If
        Catch ex As Exception
            s = "50|50|50|50"       'defaults to 50 on all margins
        End Try
        Return s
    End Function
#End Region

End Class
