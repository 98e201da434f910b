Imports System.Runtime.InteropServices

Namespace Global.InteropUtility

    ''' <summary>
    ''' One key and its value, as handed to the host in a CollInteropVB.
    ''' </summary>
    <ComVisible(True)>
    <ClassInterface(ClassInterfaceType.AutoDual)>
    Public Class CollInteropObjVB
        Private _Key As String
        Private _Value As Object

        Public Sub New(ByVal key As String, ByVal value As Object)
            _Key = key
            _Value = value
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return _Key
            End Get
        End Property

        Public ReadOnly Property Value As Object
            Get
                Return _Value
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Collection of CollInteropObjVB the host reads through Count and Item (base 0).
    ''' </summary>
    <ComVisible(True)>
    <ClassInterface(ClassInterfaceType.AutoDual)>
    Public Class CollInteropVB
        Private _Items As New List(Of CollInteropObjVB)

        Public Sub Add(ByVal item As CollInteropObjVB)
            _Items.Add(item)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return (_Items.Count)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As CollInteropObjVB
            Get
                Return (_Items(index))
            End Get
        End Property
    End Class

End Namespace
