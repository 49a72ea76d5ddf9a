' Declares part of the dlgPrint form, which derives from baseDlg: two picture boxes, a button and
' a checkbox raising events, plus three string arrays, a DataRow and a Font.
Imports DataReports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class dlgPrint
    Inherits baseDlg

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pShipping6 As PictureBox
    Friend WithEvents btnWebPgView As Button
    Friend WithEvents pReturn60 As PictureBox
    Friend WithEvents chkPrintSelections As CheckBox

    Private _flds() As String
    Private _typs() As String
    Private _fmts() As String
    ''' <summary>
    ''' Until assigned elsewhere, this field is Nothing.
    ''' </summary>
    Private _curRow As DataRow

    Private _labelFont As Font

End Class
