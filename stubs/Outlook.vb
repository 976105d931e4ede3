' Stand-in for Outlook, a host program this machine lacks: an application with its COMAddIns
' collection, holding only what CResetAddIn.ReconnectAddin reaches through late binding.
Namespace Outlook

    Public Class Application
        Public ReadOnly Property COMAddIns As New COMAddIns
    End Class

    Public Class COMAddIns
        Public ReadOnly Entries As New List(Of COMAddIn)

        Public ReadOnly Property Count As Integer
            Get
                Return Entries.Count
            End Get
        End Property

        ' Counted from 1, as Office collections are.
        Public Function Item(ByVal index As Integer) As COMAddIn
            Return Entries(index - 1)
        End Function
    End Class

    Public Class COMAddIn
        Public Property ProgId As String
        Public Property Connect As Boolean
    End Class
End Namespace
