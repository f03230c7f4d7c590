' Stand-in for Microsoft.Office.Interop.Outlook, with the members the add-in calls. Outlook cannot
' run here: Display prints the draft to standard output instead of opening it.
Namespace Microsoft.Office.Interop.Outlook
    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Class Application
        Public Function CreateItem(ByVal itemType As OlItemType) As Object
            Return New MailItem
        End Function
    End Class

    Public Class MailItem
        Public Property [To] As String
        Public Property Subject As String
        Public Property HTMLBody As String
        Public ReadOnly Property Attachments As New Attachments

        Public Sub Display()
            Console.WriteLine("To: " & [To])
            Console.WriteLine("Subject: " & Subject)
            For Each source In Attachments.Sources
                Console.WriteLine("Attachment: " & source)
            Next
            Console.WriteLine(HTMLBody)
        End Sub
    End Class

    Public Class Attachments
        Friend ReadOnly Sources As New List(Of String)

        Public Sub Add(ByVal source As Object)
            Sources.Add(CStr(source))
        End Sub
    End Class
End Namespace
