''' <summary>
''' Dialog whose OK button copies the comment text box into TheComment; closing otherwise leaves it
''' unchanged.
''' </summary>
Public Class InputComments

    Private _TheComment As String
    Public Property TheComment() As String
        Get
            Return _TheComment
        End Get
        Set(ByVal value As String)
            _TheComment = value
        End Set
    End Property
    Private Sub bt_OK_Click(sender As Object, e As EventArgs) Handles bt_OK.Click

        TheComment = tb_Comments.Text

    End Sub
End Class
