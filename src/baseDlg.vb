' A base dialog form that fills its background with a horizontal gradient from a dark colour to
' white. Once the window handle exists, it sets DPI scaling, font, double buffering and
' autoscroll. If the form starts above or left of its screen's working area, it is pulled back
' inside. Resizing forces a full repaint so the gradient matches the new width. Both painting and
' the resize repaint stop once _isClosing is set or _enableGradient is false.
Imports System.Drawing.Drawing2D

Friend Class baseDlg

    Friend _myName As String = "baseDlg."
    Friend _isLoaded As Boolean = False
    Friend _retValue As Boolean = False
    Friend _allowEdit As Boolean = True
    Friend _allowEditUserValues As Boolean = True
    Friend _allowEnterToCloseForm As Boolean = False
    Friend _OKToClose As Boolean = True
    Friend _isClosing As Boolean = False
    Friend _hasChanges As Boolean = False
    Friend _enableGradient As Boolean = True
    ''' <summary>
    ''' Read from preferences when the form is constructed, so a later preference change reaches an
    ''' open dialog only through BackColorDark.
    ''' </summary>
    Friend _backcolorDark As Color = gPrefs.PrefFormBackColor
    Friend _backcolorLight As Color = Color.White

    Friend Property BackColorDark() As Color
        Set(cSet As Color)
            _backcolorDark = cSet
        End Set
        Get
            Return _backcolorDark
        End Get
    End Property

    Friend Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub OpenPage(sender As Object, e As EventArgs) Handles MyBase.HandleCreated
        Try
            'be sure the page acts properly
            Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi
            Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
            Me.DoubleBuffered = True
            Me.AutoScroll = True

            'sure hope this works
            If Me.WindowState <> FormWindowState.Maximized Then
                ' Screen.FromControl picks the screen holding most of the form; only the top and
                ' left edges are clamped, so a form running past the right or bottom edge stays
                ' there.
                Dim rect As Screen = Screen.FromControl(Me)
                If Me.Top < rect.WorkingArea.Top Then Me.Top = rect.WorkingArea.Top
                If Me.Left < rect.WorkingArea.Left Then Me.Left = rect.WorkingArea.Left
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub baseDlg_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    Private Sub PaintBackground(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        On Error Resume Next
        ' Skips painting while the form is being torn down.
        If _isClosing Then Exit Sub
        If _enableGradient = False Then Exit Sub
        Dim gr As Graphics = e.Graphics
        ' The end point uses the full form width, not the client width, so the right edge of the
        ' client area stops just short of the light colour.
        Dim br As Drawing2D.LinearGradientBrush = New LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), _backcolorDark, _backcolorLight)
        gr.FillRectangle(br, Me.ClientRectangle)
        br.Dispose()
    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        On Error Resume Next
        If _isClosing Then Exit Sub
        If _enableGradient = False Then Exit Sub
        ' Refresh repaints the whole form at once, so the gradient is redrawn stretched to the new
        ' width rather than only in newly exposed strips.
        Me.Refresh()
    End Sub
End Class
