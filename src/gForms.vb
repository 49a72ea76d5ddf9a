' Restores and saves a form's window state, size, position and splitter position through gPrefs,
' keyed by the form's name or an alternate key. LocateMeSave writes the values Top, Left,
' Maximize, Height, Width and Splitter that LocateMe reads back, so the two must agree on these
' names and on the "1"/"0" meaning of Maximize. LocateMe uses MoveToNonPrimaryScreen and
' MoveToPrimaryScreen to choose the working area that its centering is based on.
' AmIOnThePrimaryScreen separately tests a form's corner against the primary working area.
Imports System.IO

Friend NotInheritable Class gForms

    Friend Shared Sub LocateMe(ByRef fDlg As Form,
    Optional showMe As Boolean = True,
    Optional altKey As String = "",
    Optional maximizeByDefault As Boolean = False,
    Optional openOnPrimaryScreen As Boolean = False)

        'Positions the form on the screen based upon its previous location
        '... on app close, figure out where the form was located when closing & save the location to the prefs

        Dim defaultKey As String = fDlg.Name
        ' The form's current geometry is the fallback for any saved value that is missing,
        ' non-numeric or not positive.
        Dim leftP As Integer = fDlg.Left
        Dim topP As Integer = fDlg.Top
        Dim hghtP As Integer = fDlg.Height
        Dim widthP As Integer = fDlg.Width
        Dim prefval As String = ""
        Dim ok As Boolean
        Dim workRec As Rectangle

        Try

            If altKey.Length > 0 Then defaultKey = altKey

            ' The form stays hidden while it is resized and moved, and is shown again at the end,
            ' also after an error.
            If showMe Then fDlg.Hide()

            ' ok decides whether the position is restored: it becomes True for a sizable or
            ' borderless form left in normal state, and for every fixed-border style.
            ok = False
            If fDlg.FormBorderStyle = FormBorderStyle.Sizable Or
                fDlg.FormBorderStyle = FormBorderStyle.None Or
                fDlg.FormBorderStyle = FormBorderStyle.SizableToolWindow Then

                prefval = gPrefs.UserPrefRead(defaultKey, "Maximize", False)
                ' Maximizes when the saved flag is "1", or when maximizeByDefault is set and
                ' nothing has been saved yet; a saved "0" overrides the default. A maximized form
                ' leaves ok False, so its position is not restored.
                If (maximizeByDefault And prefval.Length = 0) Or
                   prefval = "1" Then
                    fDlg.WindowState = FormWindowState.Maximized
                Else
                    fDlg.WindowState = FormWindowState.Normal
                    ' Only the sizable styles restore size; a borderless form keeps its designed
                    ' size.
                    Select Case fDlg.FormBorderStyle
                        Case FormBorderStyle.Sizable, FormBorderStyle.SizableToolWindow
                            prefval = gPrefs.UserPrefRead(defaultKey, "Height", False)
                            If prefval.Length > 0 Then
                                If IsNumeric(prefval) Then
                                    If CInt(prefval) > 0 Then hghtP = CInt(prefval)
                                End If
                            End If
                            prefval = gPrefs.UserPrefRead(defaultKey, "Width", False)
                            If prefval.Length > 0 Then
                                If IsNumeric(prefval) Then
                                    If CInt(prefval) > 0 Then widthP = CInt(prefval)
                                End If
                            End If
                            ' Saved sizes are raised to MinimumSize when one is set, e.g. a saved
                            ' height of 200 with a minimum of 300 gives 300.
                            If fDlg.MinimumSize.Height > 0 Then
                                If hghtP < fDlg.MinimumSize.Height Then hghtP = fDlg.MinimumSize.Height
                            End If
                            If fDlg.MinimumSize.Width > 0 Then
                                If widthP < fDlg.MinimumSize.Width Then widthP = fDlg.MinimumSize.Width
                            End If
                            fDlg.Size = New System.Drawing.Size(widthP, hghtP)
                    End Select
                    ok = True
                End If
            ElseIf fDlg.FormBorderStyle = FormBorderStyle.FixedToolWindow Or
                fDlg.FormBorderStyle = FormBorderStyle.FixedDialog Or
                fDlg.FormBorderStyle = FormBorderStyle.FixedSingle Or
                fDlg.FormBorderStyle = FormBorderStyle.Fixed3D Then
                ok = True
            End If

            ' Position is restored only when StartPosition is Manual; otherwise Location is not
            ' set here.
            If fDlg.StartPosition <> FormStartPosition.Manual Then ok = False

            If ok Then '... this will be true on all forms with 3D borders
                workRec = New Rectangle
                ' Unless the primary screen is requested, the first non-primary screen is tried;
                ' with a single monitor it leaves workRec empty, so the primary screen is used.
                ' Either call also moves the form to that working area's top-left corner.
                If openOnPrimaryScreen Then
                    MoveToPrimaryScreen(workRec, fDlg)
                Else
                    MoveToNonPrimaryScreen(workRec, fDlg)
                    If workRec.IsEmpty Then MoveToPrimaryScreen(workRec, fDlg)
                End If
                prefval = gPrefs.UserPrefRead(defaultKey, "Top", False)
                If prefval.Length > 0 Then
                    If IsNumeric(prefval) Then topP = CInt(prefval)
                Else
                    ' With no saved Top the form is centered on the working area's height, e.g.
                    ' (1040 - 600) / 2 = 220. A non-numeric saved value keeps the Top the form had
                    ' on entry.
                    topP = CInt((workRec.Height - hghtP) / 2)
                End If
                prefval = gPrefs.UserPrefRead(defaultKey, "Left", False)
                If prefval.Length > 0 Then
                    If IsNumeric(prefval) Then
                        ' A negative saved Left falls back to horizontal centering, e.g. (1920 -
                        ' 1000) / 2 = 460.
                        If CInt(prefval) >= 0 Then leftP = CInt(prefval) Else leftP = CInt((workRec.Width - widthP) / 2)
                    End If
                Else
                    leftP = CInt((workRec.Width - widthP) / 2)
                End If
                fDlg.Location = New Point(leftP, topP)
            End If

            ' *** If there's a split window then try reloading it too
            Dim ctl = fDlg.Controls.Find("SplitContainer1", True)
            If ctl IsNot Nothing Then
                If ctl.Length > 0 Then
                    ' CType throws if the control found under this name is not a SplitContainer;
                    ' the Catch then logs it and still shows the form.
                    Dim sc As SplitContainer = CType(ctl(0), SplitContainer)
                    If sc IsNot Nothing Then
                        ' A maximized form gets a fixed splitter distance of 180; otherwise the
                        ' saved value is used, or 270 when none was saved.
                        If fDlg.WindowState = FormWindowState.Maximized Then
                            sc.SplitterDistance = 180
                        Else
                            prefval = gPrefs.UserPrefRead(defaultKey, "Splitter", False)
                            If prefval.Length > 0 Then
                                If IsNumeric(prefval) Then sc.SplitterDistance = CInt(prefval)
                            Else
                                sc.SplitterDistance = 270
                            End If
                        End If
                    End If
                End If
            End If

            If showMe Then fDlg.Show()

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            If showMe Then fDlg.Show()
        End Try

    End Sub

    ''' <summary>
    ''' Save this form's screen location to the prefs file
    ''' </summary>
    ''' <param name="fDlg">The form whose location we are tracking</param>
    ''' <param name="altKey">If we need a key other than the form's name</param>
    Friend Shared Sub LocateMeSave(ByRef fDlg As Form,
    Optional altKey As String = "")

        Dim defaultKey As String = fDlg.Name
        Dim prefval As String = ""

        Try

            If altKey.Length > 0 Then defaultKey = altKey

            If fDlg.WindowState <> FormWindowState.Minimized Then gPrefs.UserPrefSave(defaultKey, "Top", fDlg.Top.ToString, False)
            ' Left is saved only when above zero, so a form at 0 or left of that keeps its earlier
            ' saved Left.
            If fDlg.Left > 0 Then gPrefs.UserPrefSave(defaultKey, "Left", fDlg.Left.ToString, False)

            If fDlg.FormBorderStyle = FormBorderStyle.Sizable Or
                fDlg.FormBorderStyle = FormBorderStyle.SizableToolWindow Then
                prefval = "0"
                ' A minimized form is recorded as maximized, and Height and Width are written only
                ' in normal state, so the stored size is the last normal-state size.
                If fDlg.WindowState = FormWindowState.Maximized Or
                    fDlg.WindowState = FormWindowState.Minimized Then prefval = "1"
                gPrefs.UserPrefSave(defaultKey, "Maximize", prefval, False)
                If prefval = "0" Then
                    gPrefs.UserPrefSave(defaultKey, "Height", fDlg.Height.ToString, False)
                    gPrefs.UserPrefSave(defaultKey, "Width", fDlg.Width.ToString, False)
                End If
            End If

            ' *** If there's a split window then save it too
            Dim ctl = fDlg.Controls.Find("SplitContainer1", True)
            If ctl IsNot Nothing Then
                If ctl.Length > 0 Then
                    Dim sc As SplitContainer = CType(ctl(0), SplitContainer)
                    ' The splitter distance is saved in every window state, though LocateMe
                    ' ignores it for a maximized form.
                    If sc IsNot Nothing Then gPrefs.UserPrefSave(defaultKey, "Splitter", sc.SplitterDistance.ToString, False)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' workRec is an output that receives the primary screen's working area; the form is moved to
    ''' that area's top-left corner.
    ''' </summary>
    Friend Shared Sub MoveToPrimaryScreen(
    ByRef workRec As Rectangle,
    ByRef thisForm As Form)

        Dim scArray() As Screen

        Try
            scArray = Screen.AllScreens
            For Each scr As Screen In scArray
                If scr.Primary Then
                    workRec = scr.WorkingArea
                    thisForm.Location = workRec.Location
                    Exit For
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            scArray = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Takes the first non-primary screen in Screen.AllScreens order; when there is none, workRec
    ''' and the form's location are left unchanged.
    ''' </summary>
    Friend Shared Sub MoveToNonPrimaryScreen(
    ByRef workRec As Rectangle,
    ByRef thisForm As Form)

        Dim scArray() As Screen

        Try
            scArray = Screen.AllScreens
            For Each scr As Screen In scArray
                If Not scr.Primary Then
                    workRec = scr.WorkingArea
                    thisForm.Location = workRec.Location
                    Exit For
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            scArray = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Only the form's top-left corner is tested, inclusive of the working area's Right and Bottom
    ''' edges, so a form lying mostly on another screen can still count as primary.
    ''' </summary>
    Friend Shared Function AmIOnThePrimaryScreen(ByRef thisForm As Form) As Boolean

        Dim retValue As Boolean = False
        Dim scArray() As Screen
        Dim workRec As New Rectangle

        Try
            scArray = Screen.AllScreens
            For Each scr As Screen In scArray
                If scr.Primary Then
                    workRec = scr.WorkingArea
                    If thisForm.Location.X >= workRec.Location.X And
                        thisForm.Location.X <= workRec.Right And
                        thisForm.Location.Y >= workRec.Location.Y And
                        thisForm.Location.Y <= workRec.Bottom Then
                        retValue = True
                        Exit For
                    End If
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            scArray = Nothing
        End Try

        Return retValue

    End Function

End Class
