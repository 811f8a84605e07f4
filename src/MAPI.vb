''' <summary>
''' Opens the user's mail program with a new message for the user to check and send, through a
''' mailto: link handed to the system.
''' </summary>
Friend Class MAPI
    Private mp_aRecipientsTo As New List(Of String)

    Friend Sub AddRecipientTo(ByVal sAddress As String)
        mp_aRecipientsTo.Add(sAddress)
    End Sub

    Friend Sub SendMailPopup(ByVal sSubject As String, ByVal sBody As String)
        Process.Start(MailToLink(sSubject, sBody))
    End Sub

    Friend Function MailToLink(ByVal sSubject As String, ByVal sBody As String) As String
        Return "mailto:" & String.Join(",", mp_aRecipientsTo) & "?subject=" & Uri.EscapeDataString(sSubject) & "&body=" & Uri.EscapeDataString(sBody)
    End Function
End Class
