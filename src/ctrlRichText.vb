Imports System.Drawing.Printing

''' <summary>
''' Prints rich text (RTF) on the chosen printer (the default one when none is chosen): its text in
''' its font, wrapped within the margins ("R|L|T|B" in hundredths of an inch), portrait or landscape
''' (OrientationSetting 1).
''' </summary>
Friend Class ctrlRichText
    Inherits UserControl

    Friend OrientationSetting As Integer = 0
    Friend PrintSettings As String = ""
    Friend PrinterChoice As PrinterSettings = Nothing
    Private ReadOnly _rtfBox As New RichTextBox

    ''' <summary>
    ''' Prints the RTF document.
    ''' </summary>
    Friend Sub PrintRTFText(rtfText As String)
        Try
            _rtfBox.Rtf = rtfText
            _rtfBox.Select(0, 0)
            Dim doc As New cTextDoc(_rtfBox.Text, If(_rtfBox.SelectionFont, _rtfBox.Font))
            doc.Landscape = OrientationSetting = 1
            doc.MarginsText = PrintSettings
            doc.PreviewOrPrint(False, PrinterChoice)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
