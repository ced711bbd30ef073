' A dialog for choosing one folder from a cached folder list and moving or copying the mails in
' SelectedMails into it. When shown, it fills in captions and search history, then starts a
' background thread that waits for FolderCache to finish building and for any filtering to end
' before rebuilding the list on the UI thread. ItemsBackup keeps every row, and filtering refills
' lv1 from it after the tmrFilter delay. Assigning maps the selected row back through ItemsBackup
' to FolderCache.FolderList, works on a separate STA thread, saves settings and search history,
' and closes with OK.
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmFolderAssign

#Region "Private variables"
    ''' <summary>
    ''' Filtering re-adds these same ListViewItem instances to lv1, so IndexOf in AssignMessages
    ''' finds the selected row by reference.
    ''' </summary>
    Private ItemsBackup As New List(Of ListViewItem)
    ''' <summary>
    ''' Must be filled before the form is shown, because SetGui reads element 0 and an empty list
    ''' fails there.
    ''' </summary>
    Public Property SelectedMails As New List(Of Outlook.MailItem)
    ''' <summary>
    ''' True while FilterListView runs, so LoadFolders waits before it clears and rebuilds the rows.
    ''' </summary>
    Private Property IsNowFiltering As Boolean = False
    Private intTotalFolders As Integer = 0
    ''' <summary>
    ''' Folder-loading thread, replaced on every AsyncLoadFolders call and aborted in FormClosing if
    ''' it is still running.
    ''' </summary>
    Private th As New System.Threading.Thread(AddressOf LoadFolders)
    ''' <summary>
    ''' While True, typing does not start the filter timer, and ResetListViewItems applies the
    ''' current search text once loading ends.
    ''' </summary>
    Private blnLoadingFolders As Boolean = False
#End Region
#Region "Base form methods"
    Private Sub frmFolderAssign_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Turns off the WinForms cross-thread check, so LoadFolders and AssignMessages can set
        ' control properties directly from their worker threads.
        Control.CheckForIllegalCrossThreadCalls = False
        ' FormClosing removes these handlers again, so the shared FolderCache events stop calling
        ' into a closed form.
        AddHandler FolderCache.CacheUpdateComplete, AddressOf FolderCacheUpdateComplete
        AddHandler FolderCache.CacheUpdateProgress, AddressOf FolderCacheUpdateProgress
        LoadLanguage()
    End Sub

    Private Sub LoadLanguage()
        ' license
        If TLLIntegration.IsLicensed Then
            Dim liLicensedFor As New LanguageItem("<licensed_for>", TLLIntegration.tlli.MyLicense.OwnerName)
            lblLicensedFor.Text = Lng.LngString("FormAssign.LicensedFor", liLicensedFor)
        End If
        ' title
        Me.Text = Lng.LngString("FormAssign.Title")
        'Searchbox label
        Label1.Text = Lng.LngString("FormAssign.SearchLabel")
        RadioButton1.Text = Lng.LngString("FormAssign.MoveRadio")
        RadioButton2.Text = Lng.LngString("FormAssign.CopyRadio")
        Button1.Text = Lng.LngString("FormAssign.AssignButton")
        'Linklabels
        Label2.Text = Lng.LngString("FormAssign.DeleteSearchHistory")
        Label4.Text = Lng.LngString("FormAsign.RefreshDirectories")
        'search in path checkbox
        CheckBox1.Text = Lng.LngString("FormAssign.SearchInPath")
        'columnheaders
        ColumnHeader1.Text = Lng.LngString("FormAssign.ColumnHeader1")
        ColumnHeader2.Text = Lng.LngString("FormAssign.ColumnHeader2")
        ColumnHeader3.Text = Lng.LngString("FormAssign.ColumnHeader3")
    End Sub

    Private Sub frmFolderAssign_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        SetGui()
        AsyncLoadFolders()
    End Sub

    Private Sub SetGui()
        'naplneni prvku gui
        'popisek tlacitka copy
        'polozky do search history
        Dim itmList As New List(Of LanguageItem)
        itmList.Add(New LanguageItem("<mails_count>", SelectedMails.Count))
        itmList.Add(New LanguageItem("<mail_subject>", SelectedMails(0).Subject))
        ' Chooses the caption by count: 1 mail uses Title1 and AssignButton1, 3 mails use Title24,
        ' and 7 mails use Title5, both with AssignButton2.
        If SelectedMails.Count >= 5 Then
            'popisek strimky a tlačíka zatřídit pokud zpravu vice nez 4
            Me.Text = Lng.LngString("FormAssign.Title5", itmList)
            Button1.Text = Lng.LngString("FormAssign.AssignButton2")
        Else
            If SelectedMails.Count > 1 Then
                Me.Text = Lng.LngString("FormAssign.Title24", itmList)
                Button1.Text = Lng.LngString("FormAssign.AssignButton2")
            Else
                Me.Text = Lng.LngString("FormAssign.Title1", itmList)
                Button1.Text = Lng.LngString("FormAssign.AssignButton1")
            End If
        End If
        'kopirovat nebo prenist nastaveni 
        If My.Settings.Copy Then
            RadioButton2.Checked = True
        Else
            RadioButton1.Checked = True
        End If
        CheckBox1.Checked = My.Settings.SearchInPath
        cmbSearch.Items.Clear()
        For Each str As String In SearchHistory.SearchList
            cmbSearch.Items.Add(str)
        Next
    End Sub

    Private Sub AsyncLoadFolders()
        ' Aborts any loader still running, so only one thread clears and fills the list at a time.
        If th.IsAlive Then th.Abort()
        th = New System.Threading.Thread(AddressOf LoadFolders)
        th.Start()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It disables the controls, clears both lists, and polls
    ''' BuildInProgress once a second, showing FolderCache.TotalFolders in Label3. It then waits for
    ''' filtering to end and rebuilds the rows.
    ''' </summary>
    Public Sub LoadFolders()
        blnLoadingFolders = True
        EnableControls(False)
        lv1.Items.Clear()
        ItemsBackup.Clear()

        ' cekanie kym sa nacitaju foldery
        While FolderCache.BuildInProgress
            If FolderCache.BuildInProgress Then
                Dim itmProgress As New LanguageItem("<progress>", FolderCache.TotalFolders)
                Label3.Text = Lng.LngString("FormAssign.Indexing", itmProgress)
            End If
            System.Threading.Thread.Sleep(1000)
        End While
        While IsNowFiltering
            System.Threading.Thread.Sleep(1000)
        End While
        ' Sends ResetListViewItems to the UI thread when called from the worker, and calls it
        ' directly otherwise.
        If Me.InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf ResetListViewItems))
        Else
            ResetListViewItems()
        End If
        blnLoadingFolders = False
    End Sub
    Private Sub ResetListViewItems()
        ' ItemsBackup keeps the order of FolderCache.ListViewItems. AssignMessages relies on that
        ' order to map an item index to FolderCache.FolderList. Each dialog gets items of its own,
        ' because the cached ones may already belong to the list of another dialog.
        lv1.BeginUpdate()
        Dim arrNewItems() As ListViewItem = FolderCache.ListViewItems.ToArray
        ' Each copy is built only from the subitem texts, so a cached row with texts Name, X, Path
        ' becomes a new item with Text Name and SubItems(2) Path.
        If Not arrNewItems Is Nothing AndAlso arrNewItems.Length > 0 Then lv1.Items.AddRange(arrNewItems.Select(Function(itm) New ListViewItem(itm.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(subItem) subItem.Text).ToArray)).ToArray)
        lv1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        For Each itm As ListViewItem In lv1.Items
            ItemsBackup.Add(itm)
        Next
        Dim itmListed As New LanguageItem("<total_folders>", lv1.Items.Count)
        Label3.Text = Lng.LngString("FormAssign.TotalFolders", itmListed)
        ' Applies search text typed while loading, because TextChanged ignored it then.
        If cmbSearch.Text <> "" Then FilterListView()
        lv1.EndUpdate()
        EnableControls(True)
    End Sub
    Private Sub FilterListView()
        IsNowFiltering = True
        Dim sSearch As String = cmbSearch.Text.ToLower
        lv1.Items.Clear()
        If ItemsBackup.Count > 0 Then
            For i As Integer = 0 To ItemsBackup.Count - 1
                Dim itm As ListViewItem = ItemsBackup(i)
                ' A row is kept when the search text is empty, or when Text or SubItems(0)
                ' contains it case-insensitively, or when SearchInPath is on and the path column
                ' contains it. For example, "inv" keeps "Invoices", but keeps "Paid" with path
                ' "\Finance\Invoices\Paid" only with SearchInPath on.
                If Not (Not itm.Text.ToLower.Contains(sSearch) AndAlso Not itm.SubItems(0).Text.ToLower.Contains(sSearch) AndAlso Not String.IsNullOrEmpty(cmbSearch.Text)) OrElse (My.Settings.SearchInPath AndAlso itm.SubItems(2).Text.ToLower.Contains(sSearch)) Then
                    lv1.Items.Add(itm)
                End If
            Next
        End If
        ' Selecting the first match gives AssignMessages a SelectedItems(0). With no matches
        ' nothing is selected, and assigning ends in the catch block.
        If lv1.Items.Count > 0 Then lv1.Items(0).Selected = True
        Dim itmFound As New List(Of LanguageItem)
        itmFound.Add(New LanguageItem("<found_dirs>", lv1.Items.Count))
        itmFound.Add(New LanguageItem("<total_dirs>", ItemsBackup.Count))
        Label3.Text = Lng.LngString("FormAssign.FilteredInfo", itmFound)
        IsNowFiltering = False
    End Sub

    ''' <summary>
    ''' Every keystroke or checkbox change restarts the timer, so filtering runs once after the
    ''' input pauses for the timer interval.
    ''' </summary>
    Private Sub tmrFilter_Tick(sender As Object, e As EventArgs) Handles tmrFilter.Tick
        tmrFilter.Stop()
        FilterListView()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        AsyncAssignMessage()
    End Sub

    ''' <summary>
    ''' Outlook automation runs on its own STA thread, so the dialog keeps repainting while it
    ''' works. The button stays disabled until the form closes or an error restores it.
    ''' </summary>
    Private Sub AsyncAssignMessage()
        TLLIntegration.tlli.AsyncSendUsageInfo("AssignForm.ConfirmAssign")
        Button1.Enabled = False
        Me.UseWaitCursor = True
        Dim th As New System.Threading.Thread(AddressOf AssignMessages)
        th.TrySetApartmentState(System.Threading.ApartmentState.STA)
        th.Start()
    End Sub
    Private Sub AssignMessages()
        Try
            ' When unlicensed and over the trial limit, nothing is moved and the controls are
            ' restored at once.
            If TLLIntegration.IsLicensed = False And TLLIntegration.IsOverTrialLimit Then
                MsgBox(Lng.LngString("FormAssign.TrialExpired"), MsgBoxStyle.Critical)
                Button1.Enabled = True
                Me.UseWaitCursor = False
                Return
            End If

            ' zatrideni vybranych zprav
            Dim olApp As Outlook.Application = New Outlook.Application
            Dim olNS As Outlook.NameSpace = olApp.GetNamespace("mapi")
            olNS.Logon()
            ' lv1 may be filtered, so the row's position in ItemsBackup is used instead. For
            ' example, the only visible row, stored at ItemsBackup index 12, selects
            ' FolderList(12).
            Dim indx As Integer = ItemsBackup.IndexOf(lv1.SelectedItems(0))
            Dim olFolder As Outlook.MAPIFolder = olNS.GetFolderFromID(FolderCache.FolderList(indx).EntryID)
            Dim intProcessed As Integer = 0
            For Each MailItem As Outlook.MailItem In SelectedMails
                If RadioButton1.Checked Then
                    MailItem.Move(olFolder)
                Else
                    ' Copy mode moves a duplicate, so the original stays where it was.
                    Dim newmailitem As Outlook.MailItem = MailItem.Copy
                    newmailitem.Move(olFolder)
                End If
                intProcessed += 1
                ' Shows progress such as "2/5" in place of the button caption.
                Button1.Text = intProcessed & "/" & SelectedMails.Count
            Next
            My.Settings.Copy = RadioButton2.Checked
            If TLLIntegration.IsLicensed = False Then TLLIntegration.SaveRemainingMessages(SelectedMails.Count)
            My.Settings.Save()
            ' Records the search text that led to the folder, and the ribbon then reloads its list
            ' of last searches.
            SearchHistory.AddItem(cmbSearch.Text)
            ThisAddIn.mainribbon.LoadLastSearches()
            Me.DialogResult = DialogResult.OK

            Me.Close()
        Catch ex As Exception
            ' Mails handled before the error stay moved or copied. SetGui restores the captions,
            ' including the button text overwritten by the progress count.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Button1.Enabled = True
            Me.UseWaitCursor = False
            SetGui()
        End Try
    End Sub
#End Region

#Region "Menu labels"
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles cmbSearch.TextChanged
        If blnLoadingFolders Then
            Exit Sub
        End If
        tmrFilter.Stop()
        tmrFilter.Start()
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click
        TLLIntegration.tlli.AsyncSendUsageInfo("AssignForm.ClearHistory")
        Dim msgres As DialogResult = MsgBox(Lng.LngString("FormAssign.ConfirmHistoryDelete"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
        If msgres = DialogResult.Yes Then
            TLLIntegration.tlli.AsyncSendUsageInfo("AssignForm.ClearHistoryConfirmed")
            SearchHistory.ClearHistory()
            ' Clears only the dropdown entries, and the text currently typed stays.
            cmbSearch.Items.Clear()
        End If
    End Sub
    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click
        TLLIntegration.tlli.AsyncSendUsageInfo("AssignForm.RefreshDirs")
        Me.Label4.Text = Lng.LngString("FormAssign.RefreshingDirsIndex")
        Me.Label4.Enabled = False
        ' The progress event then writes into Label4, and the completion event reloads the list
        ' and restores this label's caption.
        FolderCache.AsyncUpdateFolderCache()
    End Sub
#End Region

    Private Sub EnableControls(enabled As Boolean)
        Button1.Enabled = enabled
        Label4.Enabled = enabled
        Label2.Enabled = enabled
        cmbSearch.Enabled = enabled
        RadioButton1.Enabled = enabled
        RadioButton2.Enabled = enabled
        Me.UseWaitCursor = Not enabled
        ' Focus is set through Invoke, because LoadFolders calls this method from its worker
        ' thread.
        If Me.InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf SetSearchFocus))
        Else
            SetSearchFocus()
        End If
    End Sub

    Private Sub SetSearchFocus()
        cmbSearch.Focus()
    End Sub
#Region "UpdateCache"
    Private Sub FolderCacheUpdateComplete()
        AsyncLoadFolders()
        Label4.Text = Lng.LngString("FormAsign.RefreshDirectories")
    End Sub
    Private Sub FolderCacheUpdateProgress(progress As String)
        Label4.Text = progress
    End Sub
#End Region

    Private Sub frmFolderAssign_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' kontrola že se nenačítá seznam ve vlákně
        If th.IsAlive Then th.Abort()
        RemoveHandler FolderCache.CacheUpdateComplete, AddressOf FolderCacheUpdateComplete
        RemoveHandler FolderCache.CacheUpdateProgress, AddressOf FolderCacheUpdateProgress
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        TLLIntegration.tlli.AsyncSendUsageInfo("AssignForm.PathSearchCheck")
        ' FilterListView reads My.Settings.SearchInPath and not the checkbox, so the setting is
        ' saved before filtering is scheduled again.
        My.Settings.SearchInPath = CheckBox1.Checked
        My.Settings.Save()
        tmrFilter.Stop()
        tmrFilter.Start()
    End Sub

    ''' <summary>
    ''' The radio buttons only report usage here. The mode is read from RadioButton1 when assigning
    ''' and saved afterwards.
    ''' </summary>
    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RadioButton1.Click
        TLLIntegration.tlli.AsyncSendUsageInfo("AssignForm.MoveMessage")
    End Sub
    Private Sub RadioButton2_Click(sender As Object, e As EventArgs) Handles RadioButton2.Click
        TLLIntegration.tlli.AsyncSendUsageInfo("AssignForm.CopyMessage")
    End Sub

End Class
