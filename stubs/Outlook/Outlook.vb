' Stand-in for Outlook 2003 (Microsoft.Office.Interop.Outlook): Outlook is a host program that
' does not run here and there is no COM. It holds only the members clsEmail calls. Display
' prints what Outlook would show on standard output; Logon and Logoff do nothing.

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Class Application
        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Return New [NameSpace]()
        End Function

        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            Return New MailItem()
        End Function
    End Class

    Public Class [NameSpace]
        Public Sub Logon(Optional ByVal Profile As Object = Nothing, Optional ByVal Password As Object = Nothing,
                         Optional ByVal ShowDialog As Object = Nothing, Optional ByVal NewSession As Object = Nothing)
        End Sub

        Public Sub Logoff()
        End Sub
    End Class

    Public Class MailItem
        Public Subject As String = ""
        Public Attachments As New Attachments()

        Public Sub Display(Optional ByVal Modal As Object = Nothing)
            System.Console.WriteLine("Outlook message: " & Subject)
            For Each strPath As String In Attachments
                System.Console.WriteLine("Attachment: " & strPath)
            Next
        End Sub
    End Class

    Public Class Attachments
        Inherits System.Collections.Generic.List(Of String)

        Public Overloads Sub Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing,
                                 Optional ByVal Position As Object = Nothing, Optional ByVal DisplayName As Object = Nothing)
            MyBase.Add(CStr(Source))
        End Sub
    End Class

End Namespace
