' The host's one window: the add-in's ribbon on top, the mailbox's mails below. The mails selected
' in the list are the explorer's Selection, as in Outlook.
Imports Microsoft.Office.Tools.Ribbon
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class HostWindow
    Inherits Form

    Private ReadOnly ribbon As RibbonBase
    Private ReadOnly mails As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = True, .HideSelection = False}
    Private ReadOnly tips As New ToolTip
    Private ReadOnly shownGroups As New Dictionary(Of GroupBox, RibbonGroup)
    Private ReadOnly shownButtons As New Dictionary(Of Button, RibbonButton)
    Private WithEvents tmrRibbon As New Timer With {.Interval = 250}
    Private dialogWasOpen As Boolean

    Public Sub New(ribbon As RibbonBase)
        Me.ribbon = ribbon
        Text = "Outlook"
        ClientSize = New Size(1000, 600)
        mails.Columns.Add("Folder", 300)
        mails.Columns.Add("Subject", 450)
        mails.Columns.Add("Received", 200)
        AddHandler mails.SelectedIndexChanged, AddressOf SelectMails
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 80}
        For Each ribbonTab In ribbon.Tabs
            For Each grp In ribbonTab.Groups
                Dim box As New GroupBox With {.Height = 70}
                Dim row As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}
                For Each btn In grp.Items
                    Dim control As New Button With {.AutoSize = True}
                    AddHandler control.Click, Sub() btn.PerformClick()
                    shownButtons.Add(control, btn)
                    row.Controls.Add(control)
                Next
                box.Controls.Add(row)
                shownGroups.Add(box, grp)
                bar.Controls.Add(box)
            Next
        Next
        Controls.Add(mails)
        Controls.Add(bar)
        ShowRibbon()
    End Sub

    ''' <summary>
    ''' The add-in changes its ribbon from other threads too, so the window follows it on a timer.
    ''' When the last dialog closes, this window is active again and reads the mails anew.
    ''' </summary>
    Private Sub ShowRibbon() Handles tmrRibbon.Tick
        Dim dialogOpen = Application.OpenForms.Count > 1
        If dialogWasOpen AndAlso Not dialogOpen Then ListMails()
        dialogWasOpen = dialogOpen
        For Each pair In shownButtons
            pair.Key.Text = pair.Value.Label
            pair.Key.Visible = pair.Value.Visible
            tips.SetToolTip(pair.Key, pair.Value.ScreenTip)
        Next
        For Each pair In shownGroups
            pair.Key.Text = pair.Value.Label
            pair.Key.Visible = pair.Value.Visible
            pair.Key.Width = Math.Max(150, pair.Key.Controls(0).PreferredSize.Width + 12)
        Next
    End Sub

    Private Sub HostWindow_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ribbon.OnLoad()
        tmrRibbon.Start()
        ListMails()
    End Sub

    ''' <summary>A dialog may have moved mails, so the list is read again when the window comes back.</summary>
    Private Sub ListMails()
        mails.BeginUpdate()
        mails.Items.Clear()
        For Each store As Outlook.MAPIFolder In New Outlook.Application().GetNamespace("mapi").Folders
            ListMails(store)
        Next
        mails.EndUpdate()
        SelectMails()
    End Sub

    Private Sub ListMails(fld As Outlook.MAPIFolder)
        For Each mail As Outlook.MailItem In fld.Items
            mails.Items.Add(New ListViewItem({fld.FullFolderPath, mail.Subject, mail.ReceivedTime.ToString()}) With {.Tag = mail})
        Next
        For Each child As Outlook.MAPIFolder In fld.Folders.ToArray()
            ListMails(child)
        Next
    End Sub

    Private Sub SelectMails()
        Dim selection = New Outlook.Application().ActiveExplorer.Selection
        selection.Clear()
        selection.AddRange(mails.SelectedItems.Cast(Of ListViewItem).Select(Function(item) item.Tag))
    End Sub
End Class
