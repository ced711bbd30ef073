' Implements a Windows Forms dialog that clears mail out of Outlook folders, saving each message
' to a file first if the user chooses export. On load, captions come from Lng and the folder combo
' is bound to FolderCache, and the radio buttons switch their related inputs on or off. Clean asks
' for confirmation, disables the form and runs CleanMailbox on a new STA thread. That thread reads
' the control state and walks the chosen folders, collecting matching mail IDs into two parallel
' lists, then reopens each message by ID to export it, move it to Deleted Items and delete it.
' Counters feed the progress label and a final summary, and closing the form while the thread runs
' asks before aborting it.
Imports System.IO
Imports Microsoft.Office.Interop.Outlook
Imports Application = Microsoft.Office.Interop.Outlook.Application
Imports System.Threading

Public Class frmCleanMailbox
#Region "Form handling"
    ''' <summary>
    ''' Created at construction so FormClosing can test IsAlive even before any cleaning has run,
    ''' since an unstarted thread reports False; AsyncCleanMailbox replaces it with a fresh thread
    ''' on each run.
    ''' </summary>
    Private thClean As Thread = New Thread(AddressOf CleanMailbox)
    Private Sub frmCleanMailbox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' CleanMailbox runs on a worker thread and reads controls directly; this setting lets it
        ' do so without throwing. It changes them only through Invoke.
        Form.CheckForIllegalCrossThreadCalls = False
        LoadLanguage()
        LoadMailboxFoldersComboBox()
        ' The cutoff starts at the moment the form opens, so with the older-than option and no
        ' change, every mail received before that moment qualifies.
        dtpOlderThan.Value = Date.Now
    End Sub
    Private Sub LoadLanguage()
        Me.Text = Lng.LngString("CleanMailbox.Title")
        gpbAction.Text = Lng.LngString("CleanMailbox.ActionGroup")
        gpbEmails.Text = Lng.LngString("CleanMailbox.EmailsSelectionGroup")
        gpbMailboxFolder.Text = Lng.LngString("CleanMailbox.FolderSelectionGroup")
        rbExportAndDelete.Text = Lng.LngString("CleanMailbox.ExportAndDeleteRadioButton")
        rbJustDelete.Text = Lng.LngString("CleanMailbox.JustDeleteRadioButton")
        rbOlderThan.Text = Lng.LngString("CleanMailbox.OlderThanRadioButton")
        rbAllEmails.Text = Lng.LngString("CleanMailbox.AllEmailsRadioButton")
        rbAllFolders.Text = Lng.LngString("CleanMailbox.AllFoldersRadioButton")
        rbSelectedMailboxFolder.Text = Lng.LngString("CleanMailbox.SelectedFolderRadioButton")
        btnClean.Text = Lng.LngString("CleanMailbox.CleanButton")
        btnCancel.Text = Lng.LngString("CleanMailbox.CancelButton")
        btnSelectFolder.Text = Lng.LngString("CleanMailbox.SelectFolderButton")
        btnFilterFolders.Text = Lng.LngString("CleanMailbox.FilterListButton")
    End Sub
    ''' <summary>
    ''' An empty search binds the whole FolderCache.FolderList, anything else binds the filtered
    ''' list; SelectedMailboxFolder casts SelectedItem to FolderCacheItem, so both sources must hold
    ''' those items.
    ''' </summary>
    Private Sub LoadMailboxFoldersComboBox(Optional ByVal search As String = "")
        If search = "" Then
            cmbMailboxFolder.DataSource = FolderCache.FolderList
            cmbMailboxFolder.DisplayMember = "FolderPath"
        Else
            Dim filteredList As List(Of FolderCacheItem) = FolderCache.GetFilteredFolderList(search)
            cmbMailboxFolder.DataSource = filteredList
            cmbMailboxFolder.DisplayMember = "FolderPath"
        End If
    End Sub
    ''' <summary>
    ''' The trailing backslash matters because CleanMailbox builds the export path by plain
    ''' concatenation; a bare "C:\Backup" would have the file name glued straight onto it. Paths
    ''' typed by hand into txtPath do not get this treatment.
    ''' </summary>
    Private Sub btnSelectFolder_Click(sender As Object, e As EventArgs) Handles btnSelectFolder.Click
        Dim fbd As New FolderBrowserDialog
        If fbd.ShowDialog = DialogResult.OK Then
            txtPath.Text = fbd.SelectedPath
            If Not txtPath.Text.EndsWith("\") Then
                txtPath.Text += "\"
            End If
        End If
    End Sub
    ''' <summary>
    ''' The export path inputs are usable only when export-and-delete is chosen; otherwise
    ''' CleanMailbox neither validates nor uses the path.
    ''' </summary>
    Private Sub rbExportAndDelete_CheckedChanged(sender As Object, e As EventArgs) Handles rbExportAndDelete.CheckedChanged
        If rbExportAndDelete.Checked Then
            btnSelectFolder.Enabled = True
            txtPath.Enabled = True
        Else
            btnSelectFolder.Enabled = False
            txtPath.Enabled = False
        End If
    End Sub
    Private Sub rbOlderThan_CheckedChanged(sender As Object, e As EventArgs) Handles rbOlderThan.CheckedChanged
        If rbOlderThan.Checked Then
            dtpOlderThan.Enabled = True
        Else
            dtpOlderThan.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Both email-selection handlers test rbOlderThan, so whichever one fires when the choice
    ''' changes, the date picker follows the older-than option.
    ''' </summary>
    Private Sub rbAllEmails_CheckedChanged(sender As Object, e As EventArgs) Handles rbAllEmails.CheckedChanged
        If rbOlderThan.Checked Then
            dtpOlderThan.Enabled = True
        Else
            dtpOlderThan.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Like the email handlers, this tests the selected-folder option, so the combo and filter
    ''' button are enabled only when a single folder is to be processed.
    ''' </summary>
    Private Sub rbAllFolders_CheckedChanged(sender As Object, e As EventArgs) Handles rbAllFolders.CheckedChanged
        If rbSelectedMailboxFolder.Checked Then
            cmbMailboxFolder.Enabled = True
            btnFilterFolders.Enabled = True
        Else
            cmbMailboxFolder.Enabled = False
            btnFilterFolders.Enabled = False
        End If
    End Sub
    Private Sub rbSelectedMailboxFolder_CheckedChanged(sender As Object, e As EventArgs) Handles rbSelectedMailboxFolder.CheckedChanged
        If rbSelectedMailboxFolder.Checked Then
            cmbMailboxFolder.Enabled = True
            btnFilterFolders.Enabled = True
        Else
            cmbMailboxFolder.Enabled = False
            btnFilterFolders.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when the combo has no selection, for example when a filter matched no
    ''' folders; CleanMailbox then warns and stops.
    ''' </summary>
    Private Function SelectedMailboxFolder() As FolderCacheItem
        If cmbMailboxFolder.SelectedItem Is Nothing Then Return Nothing
        Return DirectCast(cmbMailboxFolder.SelectedItem, FolderCacheItem)
    End Function
    ''' <summary>
    ''' InputBox yields an empty string when cancelled or left blank, which reloads the full,
    ''' unfiltered folder list.
    ''' </summary>
    Private Sub btnFilterFolders_Click(sender As Object, e As EventArgs) Handles btnFilterFolders.Click
        Dim searchText As String = InputBox(Lng.LngString("CleanMailbox.FilterPrompt"), "OBTANEX Outlook Addin")
        LoadMailboxFoldersComboBox(searchText)
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnClean_Click(sender As Object, e As EventArgs) Handles btnClean.Click
        Dim answer As MsgBoxResult = MsgBox(Lng.LngString("CleanMailbox.ConfirmCleaningOperation"), vbQuestion + vbYesNo, "OBTANEX Outlook addin")
        If answer = vbYes Then AsyncCleanMailbox()
    End Sub
    ''' <summary>
    ''' The form is disabled before the thread starts so the options cannot change mid-run. The
    ''' apartment state must be requested before Start, because Outlook is driven through COM
    ''' interop on this thread.
    ''' </summary>
    Private Sub AsyncCleanMailbox()
        EnableForm(False)
        thClean = New Thread(AddressOf CleanMailbox)
        thClean.TrySetApartmentState(ApartmentState.STA)
        thClean.Start()
    End Sub
    ''' <summary>
    ''' Cancel is deliberately left out, so the user can still close the form while cleaning runs
    ''' and reach the FormClosing prompt.
    ''' </summary>
    Private Sub EnableForm(ByVal enabled As Boolean)
        btnClean.Enabled = enabled
        gpbAction.Enabled = enabled
        gpbEmails.Enabled = enabled
        gpbMailboxFolder.Enabled = enabled
    End Sub
#End Region
    ''' <summary>
    ''' Runs on the worker thread. It collects IDs in a first pass and acts on them in a second, so
    ''' no folder's Items collection is changed while it is being enumerated. Every exit path
    ''' re-enables the form through Invoke.
    ''' </summary>
    Private Sub CleanMailbox()
        Dim foldersToProcess As New List(Of FolderCacheItem)
        Dim exportPath As String
        Dim olderThanDate As Date
        Try
            'kontrola ešte pred spustením
            If rbExportAndDelete.Checked Then
                ' Exit Sub here leaves before the shared cleanup after End Try, so the form has to
                ' be re-enabled at this point or it would stay disabled.
                If txtPath.Text = "" OrElse Not Directory.Exists(txtPath.Text) Then
                    MsgBox(Lng.LngString("CleanMailbox.SelectExportFolderWarning"), vbExclamation, "OBTANEX Outlook addin")
                    Invoke(Sub() EnableForm(True))
                    Exit Sub
                End If
            End If
            'príprava premenných pred spustením

            'cesta na exportovanie
            exportPath = txtPath.Text

            'zoznam priečinkov na spracovanie
            If rbAllFolders.Checked Then
                ' Copies every cached folder; each one is reopened later by its EntryID.
                foldersToProcess.AddRange(FolderCache.FolderList)
            Else
                Dim selectedFolder As FolderCacheItem = SelectedMailboxFolder()
                If selectedFolder IsNot Nothing Then
                    foldersToProcess.Add(selectedFolder)
                Else
                    MsgBox(Lng.LngString("CleanMailbox.SelectMailboxFolderWarning"), vbExclamation, "OBTANEX Outlook addin")
                    Invoke(Sub() EnableForm(True))
                    Exit Sub
                End If
            End If
            'datum na porovnávanie
            olderThanDate = dtpOlderThan.Value
            'update labelu
            Invoke(Sub() lblProgress.Text = Lng.LngString("CleaningMailbox.CleaningStarting"))
            'vytvorenie outlook objektov
            Dim outlookApplication As New Application
            ' The namespace is used for every lookup by EntryID in both passes and for the Deleted
            ' Items folder.
            Dim outlookNamespace As [NameSpace] = outlookApplication.GetNamespace("mapi")
            outlookNamespace.Logon()
            'počítadlá na posúvanie
            Dim skippedItems As Integer = 0
            Dim processedItems As Integer = 0
            Dim notMailItems As Integer = 0
            Dim errorItems As Integer = 0
            Dim foldersToProcessCount As Integer = foldersToProcess.Count
            Dim processedFolders As Integer = 0
            'deklarácia pre langstring
            Dim foldersToProcessLang As New LanguageItem("<foldercount>", foldersToProcessCount)
            'priečinok vymazané položky
            Dim DeletedFolder As MAPIFolder = outlookNamespace.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems)
            'hlavné pole pre podklady, ktoré spracujem neskôr
            Dim entryPool As New List(Of String)
            Dim folderPool As New List(Of String)

            '======================================================================================================
            'cyklus zbierania prvotných podkladov
            '======================================================================================================
            For Each folderToProcess In foldersToProcess
                'meníme folder status
                processedFolders += 1
                ' processedFolders is raised before this, so the first folder shows as 1 of the
                ' total.
                Dim procFolderLang As New LanguageItem("<procfoldercount>", processedFolders)
                'generácia priečinku z entryid
                Dim objFolder As MAPIFolder = outlookNamespace.GetFolderFromID(folderToProcess.EntryID)
                'zistenie počtu položiek v priečinku
                Dim objItemsCount As Integer = objFolder.Items.Count
                'nulovanie počítadla spracovaných položiek
                Dim objItemsProcessed As Integer = 0
                'samotný cyklus
                For Each objItem In objFolder.Items
                    ' Each item has its own Try, so one unreadable item counts as an error and the
                    ' scan of the folder carries on.
                    Try
                        If TypeOf objItem Is MailItem Then
                            'definovanie premennej špeicifického itemu
                            Dim objMailItem As MailItem = objItem
                            Dim add As Boolean = False
                            'zisťujeme či ide o položku na odstránenie alebo nie
                            If rbOlderThan.Checked Then
                                ' Strict less-than: with a cutoff of 10:00, mail received at 09:59
                                ' is collected while mail received at exactly 10:00 is kept and
                                ' counted as skipped.
                                If objMailItem.ReceivedTime < olderThanDate Then
                                    add = True
                                End If
                            Else
                                add = True
                            End If
                            If add Then
                                'ide o položku starú viac ako nastavenú hranicu
                                'pridáme do zoznamov na opracovanie neskôr
                                entryPool.Add(objMailItem.EntryID)
                                folderPool.Add(folderToProcess.EntryID)
                            Else
                                'položka mladšia ako nastavená lhota, ponechávame
                                skippedItems += 1
                            End If
                        Else
                            'položka nie je mailitem, ignorujeme
                            notMailItems += 1
                        End If
                    Catch ex As Exception
                        'položka nie je dostupná, akcia zlyhala
                        errorItems += 1
                    End Try

                    ' The label is refreshed after every item, errors included, filling four
                    ' placeholders: folder total, current folder, item total and items done in
                    ' this folder.
                    objItemsProcessed += 1
                    Dim objItemsCountLang As New LanguageItem("<total_items>", objItemsCount)
                    Dim objItemsProcessedLang As New LanguageItem("<processed_items>", objItemsProcessed)
                    Dim objListLang As New List(Of LanguageItem)
                    objListLang.Add(foldersToProcessLang)
                    objListLang.Add(procFolderLang)
                    objListLang.Add(objItemsCountLang)
                    objListLang.Add(objItemsProcessedLang)
                    Invoke(Sub() lblProgress.Text = Lng.LngString("CleaningMailbox.CleaningProgress", objListLang))
                Next
            Next
            '======================================================================================================
            'spracovanie a presunutie emailov
            '======================================================================================================
            If entryPool.Count > 0 Then
                Invoke(Sub() lblProgress.Text = Lng.LngString("CleaningMailbox.RemovingFromTrash"))
                Dim ttl As LanguageItem = New LanguageItem("<total>", entryPool.Count)
                ' c indexes both parallel lists in step.
                For c = 0 To entryPool.Count - 1
                    Try
                        ' processedItems counts only items that completed, so the shown number lags
                        ' c + 1 after a failure. For example, if item 3 fails, the next item is shown
                        ' as 3 again.
                        Dim cur As LanguageItem = New LanguageItem("<current>", processedItems + 1)
                        Dim langList As List(Of LanguageItem) = New List(Of LanguageItem)
                        langList.Add(ttl)
                        langList.Add(cur)
                        Invoke(Sub() lblProgress.Text = Lng.LngString("CleaningMailbox.Removing", langList))
                        Dim entryid As String = entryPool(c)
                        Dim folderid As String = folderPool(c)
                        'načítanie správy do objektu
                        Dim objMailItem As MailItem = outlookNamespace.GetItemFromID(entryid)
                        'ak rbExportAndDelete je zaškrtnuté, uložiť, inak len premiestniť
                        If rbExportAndDelete.Checked Then
                            ' The file number is also processedItems + 1, so it numbers successful
                            ' items, not positions in entryPool.
                            Dim filename As String = FileNameUtils.GetEmailFileName(objMailItem.Subject, processedItems + 1)
                            Dim pathWithFilename As String = exportPath & filename
                            ' Export happens before the subject is overwritten below, so the saved
                            ' file still carries the original subject.
                            objMailItem.SaveAs(pathWithFilename)
                        End If
                        'presunutie správy z priečinku do vymazaných položiek
                        'ak sa nepresúva z vymazaných položiek, inak len odstránime
                        If folderid <> DeletedFolder.EntryID Then
                            'prístup len ak sa nemazalo z koša
                            'preimenovanie pre odstránenie duplicate name exception
                            Dim uid As String = Guid.NewGuid().ToString()
                            ' A fresh GUID as subject gives each moved copy a unique subject in
                            ' the trash.
                            objMailItem.Subject = uid

                            ' Move returns the item in its new folder; reassigning it makes Save
                            ' and Delete act on the trash copy rather than the old reference.
                            objMailItem = objMailItem.Move(DeletedFolder)
                            objMailItem.Save()
                            'vymazanie aby sa neduplikovala záloha pri ďalšej zálohe
                            objMailItem.Delete()
                        Else
                            objMailItem.Delete()
                        End If
                        ' Reached only when every step for this message succeeded, which is why
                        ' the shown number and file numbers count successes.
                        processedItems += 1
                    Catch ex As Exception
                        errorItems += 1
                    End Try
                Next
            End If
            '======================================================================================================
            'úkon na konci
            '======================================================================================================
            Dim stepProcessed As LanguageItem = New LanguageItem("<processed>", processedItems)
            ' skippedItems holds only mail kept for being newer than the cutoff. Non-mail items
            ' go to <notmail>.
            Dim stepSkipped As LanguageItem = New LanguageItem("<skipped>", skippedItems)
            ' The four totals fill the placeholders of the completion message.
            Dim stepError As LanguageItem = New LanguageItem("<error>", errorItems)
            Dim stepNotMail As LanguageItem = New LanguageItem("<notmail>", notMailItems)
            Dim listFinal As New List(Of LanguageItem)
            listFinal.Add(stepProcessed)
            listFinal.Add(stepSkipped)
            listFinal.Add(stepError)
            listFinal.Add(stepNotMail)
            Invoke(Sub() lblProgress.Text = "")
            MsgBox(Lng.LngString("CleanMailbox.CompleteInfo", listFinal), vbInformation, "OBTANEX Outlook addin")
        Catch ex As Exception
            ' The outer Catch handles failures outside the per-item Try blocks, such as starting
            ' Outlook or opening a folder by ID, which end the whole run; ex.ToString puts the
            ' full exception text into the message.
            Dim stepError As LanguageItem = New LanguageItem("<error>", ex.ToString)
            MsgBox(Lng.LngString("CleanMailbox.FatalFailure", stepError), vbCritical, "OBTANEX Outlook addin")
        End Try
        ' Reached after normal completion and after the outer Catch, but not after the early
        ' validation exits, which re-enable the form themselves.
        Invoke(Sub() lblProgress.Text = "")
        Invoke(Sub() EnableForm(True))
    End Sub

    ''' <summary>
    ''' While cleaning runs, No keeps the form open by cancelling the close and Yes aborts the
    ''' worker thread before the form closes.
    ''' </summary>
    Private Sub frmCleanMailbox_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If thClean.IsAlive Then
            Dim answer As MsgBoxResult = MsgBox(Lng.LngString("CleanMailbox.ConfirmOperationCancel"), vbYesNo + vbQuestion, "OBTANEX Outlook addin")
            If answer = vbYes Then
                thClean.Abort()
            Else
                e.Cancel = True
            End If
        End If
    End Sub
End Class
