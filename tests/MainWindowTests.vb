Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' The tests start a fresh main window with NewMain and drive it through its menus. Answerer
''' answers each modal window the window opens, so each test runs unattended.
''' </summary>
Public Class MainWindowTests

    ''' <summary>Opens a dialog from its menu item, looks at it and closes it with its OK button.</summary>
    Private Shared Function Look(ByVal item As MenuItem, ByVal at As Func(Of Form, Object)) As Object
        ' Look reads seen only after PerformClick has returned and the Answerer has been disposed.
        ' The dialog's contents are therefore captured before Button1 closes it.
        Dim seen As Object = Nothing
        Using answers As New Answerer(Function(dialog)
                                          seen = at(dialog)
                                          ' Click queues the OK button through BeginInvoke, so the
                                          ' dialog closes after this callback returns. Returning
                                          ' True keeps Answerer from handing the same dialog over
                                          ' again.
                                          Click(dialog, "Button1")
                                          Return True
                                      End Function)
            item.PerformClick()
        End Using
        Return seen
    End Function

    ''' <summary>
    ''' The list box is named "formats" in both format dialogs. Their Load handlers fill it from
    ''' bitratewriter's arrays, starting at index 1.
    ''' </summary>
    Private Shared Function Items(ByVal dialog As Form) As String()
        Return CType(dialog.Controls("formats"), ListBox).Items.Cast(Of String)().ToArray()
    End Function

    ''' <summary>The lines of a section of formats.ini.</summary>
    Private Shared Function Section(ByVal name As String) As String()
        ' For lines "[x]", "<bitrates>", "128", "192", "</bitrates>", first is 1 + 1 = 2 and the
        ' count is 4 − 2 = 2, giving "128" and "192". If the opening tag is missing, IndexOf gives
        ' −1 and first becomes 0.
        Dim lines As List(Of String) = File.ReadAllLines(Path.Combine(Output, "formats.ini")).ToList()
        Dim first As Integer = lines.IndexOf("<" & name & ">") + 1
        Return lines.GetRange(first, lines.IndexOf("</" & name & ">") - first).ToArray()
    End Function

    Private Shared Sub AssertUnregistered(ByVal main As bitratewriter)
        Assert.Equal("Album Bitrate Checker 1.12 - UNREGISTERED", main.Text)
        ' In the second menu, item 0 is Check bitrates and stays usable. The three items after it
        ' must be disabled until a stored pair is accepted at start.
        Assert.Equal({False, False, False}, main.Menu.MenuItems(1).MenuItems.Cast(Of MenuItem)().Skip(1).Take(3).Select(Function(m) m.Enabled))
    End Sub

    <Fact>
    Public Sub StartsUnregisteredWithTheFormatsRead()
        Using main As bitratewriter = NewMain()
            AssertUnregistered(main)
            Assert.Equal(3, bitratewriter.nrofwriteformats)
            ' Index 0 of bitrates is unused, so the first nrofbitrates entries after it must match
            ' the section line for line.
            Assert.Equal(Section("bitrates"), bitratewriter.bitrates.Skip(1).Take(bitratewriter.nrofbitrates))
        End Using
    End Sub

    <Fact>
    Public Sub OpeningAFolderMovesTheHiddenFolderList()
        Dim folder As String = Path.Combine(Output, "data")
        Using main As bitratewriter = NewMain()
            ' Setting Dir2.Path must carry Dir1 to the same folder. The data folder has files but
            ' no subfolders, so Dir1 lists only its ".." entry and DirListCount, which leaves that
            ' entry out, is 0.
            main.Dir2.Path = folder
            Assert.Equal(folder, main.Dir1.Path)
            Assert.Equal(0, main.Dir1.DirListCount)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheAboutText()
        Using main As bitratewriter = NewMain()
            Assert.StartsWith("Album Bitrate Checker" & vbCrLf & vbCrLf & "The Album Bitrate Checker scans",
                              Look(main.Menu.MenuItems(2).MenuItems(0), Function(dialog) dialog.Controls("about_text").Text))
        End Using
    End Sub

    <Fact>
    Public Sub WriteFormatsShowsTheWriteFormats()
        Using main As bitratewriter = NewMain()
            Assert.Equal(Section("write formats"), Look(main.Menu.MenuItems(1).MenuItems(5).MenuItems(0), AddressOf Items))
        End Using
    End Sub

    <Fact>
    Public Sub DetectedFormatsShowsTheDetectFormats()
        Using main As bitratewriter = NewMain()
            Assert.Equal(Section("detect formats"), Look(main.Menu.MenuItems(1).MenuItems(5).MenuItems(1), AddressOf Items))
        End Using
    End Sub

    <Fact>
    Public Sub RegistrationRefusesAWrongKeyAndStoresNothing()
        ' answers is declared before it is built so that the callback can read its own Messages.
        Dim answers As Answerer = Nothing
        Dim stillOpen As Boolean
        answers = New Answerer(Function(dialog)
                                   ' With no message noted yet, this is the first time the
                                   ' registration dialog stands alone. The callback fills in a
                                   ' wrong pair and returns False so the dialog is offered again.
                                   ' While the refusal message box is open, two modal windows
                                   ' exist, so only the message box is answered.
                                   If answers.Messages.Count = 0 Then
                                       dialog.Controls("regname_text").Text = "John Smith"
                                       dialog.Controls("regkey_text").Text = "12345-ABCDE-12345-ABCDE"
                                       Click(dialog, "Button1")
                                       Return False
                                   End If
                                   ' Reaching this point after the message means a wrong key left
                                   ' the dialog open. Button2 then closes it without storing
                                   ' anything.
                                   stillOpen = True
                                   Click(dialog, "Button2")
                                   Return True
                               End Function)
        Using main As bitratewriter = NewMain()
            main.Menu.MenuItems(2).MenuItems(2).PerformClick()
        End Using
        answers.Dispose()
        Assert.Equal({"Registration: The registration key is not valid."}, answers.Messages)
        Assert.True(stillOpen)
        ' No key under LocalMachine proves the refused pair was not written, and
        ' StoredWrongKeyStartsUnregistered deletes its own key afterwards.
        Assert.Null(Registry.LocalMachine.OpenSubKey("Software\AlbumBitrateChecker"))
    End Sub

    <Fact>
    Public Sub EmptyNameIsRefused()
        Using main As bitratewriter = NewMain()
            Assert.False(main.key_ok("", "12345-ABCDE-12345-ABCDE"))
        End Using
    End Sub

    <Fact>
    Public Sub StoredWrongKeyStartsUnregistered()
        ' Check_registration reads this pair when the window starts. A pair that key_ok refuses
        ' must leave the title and items as for an unregistered copy.
        Dim stored As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\AlbumBitrateChecker")
        Try
            stored.SetValue("regname", "John Smith")
            stored.SetValue("regkey", "12345-ABCDE-12345-ABCDE")
            Using main As bitratewriter = NewMain()
                AssertUnregistered(main)
            End Using
        Finally
            ' The key is removed even when the assertion fails, since
            ' RegistrationRefusesAWrongKeyAndStoresNothing expects it to be absent.
            Registry.LocalMachine.DeleteSubKeyTree("Software\AlbumBitrateChecker")
        End Try
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        ' The program runs as its own process so that Exit can end it without ending the test run.
        Using program As Process = Process.Start(New ProcessStartInfo("mono", "Project1.exe") With {.WorkingDirectory = Output, .UseShellExecute = False})
            Try
                ' File, then its Exit item, clicked where they stand in the window.
                Process.Start("xdotool", "search --sync --name ""^Album Bitrate Checker"" sleep 1 mousemove --window %1 14 10 click 1 sleep 1 mousemove --window %1 27 55 click 1").WaitForExit()
                Assert.True(program.WaitForExit(30000))
            Finally
                ' A program that did not exit within 30 seconds is killed so that it does not
                ' outlive the run.
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub
End Class
