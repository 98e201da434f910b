''' <summary>
''' Test host: a shown form holding one WebBrowserNet, as a host program holds it.
''' </summary>
Public Class Host
    Implements IDisposable

    Public ReadOnly Form As New Form
    Public ReadOnly Browser As WebBrowserNet

    Public Sub New()
        Browser = New WebBrowserNet
        Form.Size = New Size(900, 650)
        Browser.Dock = DockStyle.Fill
        Form.Controls.Add(Browser)
        Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>A child control of the WebBrowserNet, found by its designer name.</summary>
    Public Function Part(Of T As Control)(ByVal name As String) As T
        Return CType(Browser.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Pumps the message loop until the condition holds; False after the time limit.</summary>
    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > limit Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        Form.Dispose()
    End Sub
End Class
