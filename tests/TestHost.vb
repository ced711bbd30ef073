Imports System.Reflection
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the add-in as the host does, on a mailbox made for one test, and drives the windows it
''' opens. Each mailbox has a store of its own name, so the folder cache starts empty.
''' </summary>
Module TestHost
    ''' <summary>
    ''' Makes a mailbox on disk. Each entry is a folder path below the store ("Inbox/Alpha"),
    ''' optionally followed by "|subject|age in days" for a mail in it.
    ''' </summary>
    Function MakeMailbox(ParamArray entries As String()) As String
        Dim root = Path.Combine(Path.GetTempPath(), "mailbox-" & Guid.NewGuid().ToString("N"))
        Dim store = Path.Combine(root, "Store" & Guid.NewGuid().ToString("N").Substring(0, 8))
        For i = 0 To entries.Length - 1
            Dim parts = entries(i).Split("|"c)
            Dim folder = Path.Combine(store, parts(0))
            Directory.CreateDirectory(folder)
            If parts.Length = 3 Then
                Dim file = Path.Combine(folder, i & ".txt")
                IO.File.WriteAllText(file, parts(1) & vbLf & "Body of " & parts(1))
                IO.File.SetLastWriteTime(file, Now.AddDays(-CInt(parts(2))))
            End If
        Next
        Return root
    End Function

    Function StoreName(root As String) As String
        Return Path.GetFileName(Directory.GetDirectories(root)(0))
    End Function

    ''' <summary>Loads the mailbox and the add-in as the host does, and waits for the folder cache.</summary>
    Function StartAddIn(root As String) As Ribbon1
        For Each leftOpen In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToArray()
            leftOpen.Close()
        Next
        Application.LoadMailbox(root)
        Dim addIn As New ThisAddIn(New Microsoft.Office.Tools.Outlook.Factory())
        addIn.OnStartup()
        Dim prefix = "\\" & StoreName(root) & "\"
        PumpUntil(Function() Not FolderCache.BuildInProgress AndAlso FolderCache.FolderList.ToArray().Any(Function(f) f.FolderPath.StartsWith(prefix)))
        SearchHistory.Load()
        Dim ribbon As New Ribbon1()
        ribbon.OnLoad()
        Return ribbon
    End Function

    Function MailsIn(folderPath As String) As List(Of MailItem)
        Dim ns = New Application().GetNamespace("mapi")
        Dim id = FolderCache.FolderList.First(Function(f) f.FolderPath.EndsWith("\" & folderPath)).EntryID
        Return ns.GetFolderFromID(id).Items.Cast(Of MailItem)().ToList()
    End Function

    ''' <summary>Selects mails in the explorer, as the user does in the host's list.</summary>
    Sub SelectMails(mails As IEnumerable(Of MailItem))
        Dim selection = New Application().ActiveExplorer.Selection
        selection.Clear()
        selection.AddRange(mails)
    End Sub

    ''' <summary>Runs the message loop of this thread until the condition holds.</summary>
    Sub PumpUntil(condition As Func(Of Boolean), Optional seconds As Integer = 30)
        Dim deadline = Now.AddSeconds(seconds)
        While Not condition()
            Assert.True(Now < deadline, "timed out waiting")
            System.Windows.Forms.Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Runs the action and returns the window of that type that it opens.</summary>
    Function OpenedBy(Of T As Form)(action As Action) As T
        Dim before = System.Windows.Forms.Application.OpenForms.OfType(Of T)().ToArray()
        action()
        Dim found As T = Nothing
        PumpUntil(Function()
                      found = System.Windows.Forms.Application.OpenForms.OfType(Of T)().Except(before).FirstOrDefault()
                      Return found IsNot Nothing
                  End Function)
        Return found
    End Function

    ''' <summary>Raises a control's Click, as a mouse click on it does.</summary>
    Sub ClickOn(target As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Waits on another thread for a window that matches, runs answer on that window's own thread
    ''' and returns what it gives back.
    ''' </summary>
    Function WhenShown(match As Func(Of Form, Boolean), answer As Func(Of Form, String)) As Task(Of String)
        Return Task.Run(Function()
                            Dim deadline = Now.AddSeconds(30)
                            Do While Now < deadline
                                Dim shown As Form = Nothing
                                Try
                                    shown = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToArray().FirstOrDefault(Function(f) f.Visible AndAlso f.IsHandleCreated AndAlso match(f))
                                Catch ex As InvalidOperationException
                                    ' A window was still adding its controls on its own thread; look again.
                                End Try
                                If shown IsNot Nothing Then
                                    Thread.Sleep(100)
                                    Return CStr(shown.Invoke(Function() answer(shown)))
                                End If
                                Thread.Sleep(50)
                            Loop
                            Return "no window was shown"
                        End Function)
    End Function

    ''' <summary>Answers the next message box with the button of that text and returns the box's text.</summary>
    Function AnswerMessageBox(buttonText As String, Optional textStart As String = "") As Task(Of String)
        Return WhenShown(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso MessageText(f).StartsWith(textStart) AndAlso
                                     f.Controls.OfType(Of Button)().Any(Function(b) b.Text.Replace("&", "") = buttonText),
                         Function(f)
                             Dim text = MessageText(f)
                             f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = buttonText).PerformClick()
                             Return text
                         End Function)
    End Function

    Private Function MessageText(box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>Answers the next input box with the text.</summary>
    Function AnswerInputBox(answer As String) As Task(Of String)
        Return WhenShown(Function(f) f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox)().Any(),
                         Function(f)
                             f.Controls.OfType(Of TextBox)().Single().Text = answer
                             f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                             Return answer
                         End Function)
    End Function

    ''' <summary>Waits for the task on this thread's message loop and returns its result.</summary>
    Function Await(Of T)(pending As Task(Of T)) As T
        PumpUntil(Function() pending.IsCompleted)
        Return pending.Result
    End Function

    ''' <summary>Empties the three stores of the trial count, as on a machine the add-in never ran on.</summary>
    Sub ResetTrial()
        Registry.CurrentUser.CreateSubKey("Software\DalveRo software\MailToFolderBySearchAssigner").DeleteValue("RMSG", False)
        Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\AppW").DeleteValue("RDMC", False)
        IO.File.Delete(Paths.TLLValidationFilePath)
    End Sub
End Module
