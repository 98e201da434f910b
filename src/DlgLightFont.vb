' Dialog whose Bold, Italic and Underline buttons each raise a matching parameterless event; the
' dialog itself changes no text, leaving that to whoever subscribes.
Imports System.Windows.Forms

Public Class DlgLightFont
    Public Event BoldClick()
    Public Event ItalicClick()
    Public Event UnderlineClick()

    ''' <summary>
    ''' Public, so other code can raise the same events the buttons raise without a click.
    ''' </summary>
    Public Sub OnBoldClick()
        RaiseEvent BoldClick()
    End Sub
    Public Sub OnItalicClick()
        RaiseEvent ItalicClick()
    End Sub
    Public Sub OnUnderlineClick()
        RaiseEvent UnderlineClick()
    End Sub


    Private Sub DlgLightFont_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub bt_Bold_Click(sender As Object, e As EventArgs) Handles bt_Bold.Click
        OnBoldClick()
    End Sub

    Private Sub bt_Underline_Click(sender As Object, e As EventArgs) Handles bt_Underline.Click
        OnUnderlineClick()
    End Sub

    Private Sub bt_Italic_Click(sender As Object, e As EventArgs) Handles bt_Italic.Click
        OnItalicClick()
    End Sub
End Class
