' Stand-in for an Outlook mail: a subject, a body and the time it was received.
Namespace Microsoft.Office.Interop.Outlook
    Public Class MailItem
        Public Sub New(subject As String, body As String, receivedTime As Date)
            Me.Subject = subject
            Me.Body = body
            Me.ReceivedTime = receivedTime
        End Sub

        Public ReadOnly Property EntryID As String = Guid.NewGuid().ToString("N").ToUpperInvariant()
        Public Property Subject As String
        Public Property Body As String
        Public ReadOnly Property ReceivedTime As Date
        Public Property Parent As MAPIFolder

        ''' <summary>
        ''' As in Outlook, the mail in the destination is a new item, which this returns; this one is
        ''' then gone and can't be saved or moved again.
        ''' </summary>
        Public Function Move(destination As MAPIFolder) As MailItem
            Dim moved As New MailItem(Subject, Body, ReceivedTime)
            Gone()
            destination.Items.Add(moved)
            moved.Parent = destination
            Return moved
        End Function

        ''' <summary>A copy with its own EntryID, in the same folder.</summary>
        Public Function Copy() As MailItem
            Dim duplicate As New MailItem(Subject, Body, ReceivedTime)
            Parent.Items.Add(duplicate)
            duplicate.Parent = Parent
            Return duplicate
        End Function

        ''' <summary>Writes the mail to a file: its subject on the first line, then its body.</summary>
        Public Sub SaveAs(path As String)
            IO.File.WriteAllText(path, Subject & vbCrLf & Body)
        End Sub

        ''' <summary>The mailbox lives in memory, so a saved change is already in place.</summary>
        Public Sub Save()
            If Parent Is Nothing Then Gone()
        End Sub

        ''' <summary>Outlook's rule: a mail in Deleted Items is gone; elsewhere it moves to Deleted Items.</summary>
        Public Sub Delete()
            Dim deleted = New Application().GetNamespace("mapi").GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems)
            If Parent Is deleted Then
                Gone()
            Else
                Move(deleted)
            End If
        End Sub

        ''' <summary>Takes the mail out of its folder; a mail that is already gone throws, as in Outlook.</summary>
        Private Sub Gone()
            If Parent Is Nothing Then Throw New InvalidOperationException("The item has been moved or deleted.")
            Parent.Items.Remove(Me)
            Parent = Nothing
        End Sub
    End Class
End Namespace
