Imports System.IO

''' <summary>
''' Each test gets its own music tree from MakeMusic in a random temp folder, and Dispose deletes it
''' with everything the test added.
''' </summary>
Public Class ScanTests
    Implements IDisposable

    Private ReadOnly root As String = MakeMusic()

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(root, True)
    End Sub

    ''' <summary>Bitrates > Check bitrates on root: the listed names, and the messages shown.</summary>
    Private Function CheckBitrates(ByVal save As Boolean, ByVal messages As List(Of String)) As String()
        Dim listed As String() = Nothing
        Dim answers As Answerer = Nothing
        ' The callback waits for the noted "Done" message, then reads the results dialog's
        ' "folders" list. When saving, it clicks Button1 and waits for the save message, so two
        ' messages are expected; otherwise one is enough. Then Button2 closes the dialog.
        answers = New Answerer(Function(dialog)
                                   If listed Is Nothing AndAlso answers.Messages.Contains("Done: All albums processed.") Then
                                       listed = CType(dialog.Controls("folders"), ListBox).Items.Cast(Of String)().ToArray()
                                       If save Then Click(dialog, "Button1") : Return False
                                   End If
                                   If listed Is Nothing OrElse answers.Messages.Count < If(save, 2, 1) Then Return False
                                   Click(dialog, "Button2")
                                   Return True
                               End Function)
        Using main As bitratewriter = NewMain()
            main.Dir2.Path = root
            main.Menu.MenuItems(1).MenuItems(0).PerformClick()
        End Using
        answers.Dispose()
        messages.AddRange(answers.Messages)
        Return listed
    End Function

    ''' <summary>Runs a write item's handler on root, answering Yes, and gives the messages.</summary>
    Private Function Run(ByVal handler As String) As List(Of String)
        ' An Answerer without a callback only clicks Yes or OK on message boxes. The tests skip
        ' the first message and check the ones after it.
        Using main As bitratewriter = NewMain(), answers As New Answerer
            main.Dir2.Path = root
            CallHandler(main, handler)
            Return answers.Messages
        End Using
    End Function

    <Fact>
    Public Sub CheckBitratesListsEachAlbumWithItsNewName()
        Dim messages As New List(Of String)
        ' A VBR file at a listed rate, then a constant one: the album stays VBR.
        Put(root, "Late CBR", "vbr48.mp3", "a.mp3")
        Put(root, "Late CBR", "128.mp3", "b.mp3")
        ' Check bitrates only lists new names. Folder 2 in ordinal order is still "Artist/Album
        ' Two [128]", so nothing was renamed.
        Assert.Equal({"Artist\Album One [128]", "Artist\Album Two [192]", "Late CBR [VBR 128]", "Mixed [128-192]", "VBR Album [VBR 105]"}, CheckBitrates(False, messages))
        Assert.Equal({"Done: All albums processed."}, messages)
        Assert.Contains("Album Two [128]", Folders(root)(2))
    End Sub

    <Fact>
    Public Sub CheckBitratesLeavesOutAFileThatIsNoMp3()
        ' ReadFile throws for this file, and a folder whose only file is no MP3 is left out of the
        ' list.
        File.WriteAllText(Path.Combine(root, "Scans", "notes.mp3"), "no audio")
        Assert.DoesNotContain("Scans", String.Join("|", CheckBitrates(False, New List(Of String))))
    End Sub

    <Fact>
    Public Sub SaveWritesTheCheckedList()
        Dim messages As New List(Of String)
        CheckBitrates(True, messages)
        ' The program's C:\ path resolves under the output folder's C: folder, which NewMain
        ' creates.
        Assert.Equal({"", "All albums in folder " & root, "", "Artist\Album One [128]", "Artist\Album Two [192]", "Mixed [128-192]", "VBR Album [VBR 105]"},
                     File.ReadAllLines(Path.Combine(Output, "C:", "checked albums.txt")))
        Assert.StartsWith("Album list saved: ", messages(1))
        ' A list that can't be written is reported, not thrown.
        Blocked(Path.Combine(Output, "C:", "checked albums.txt"), Sub() CheckBitrates(True, messages))
        ' Messages accumulate across both runs: Done and saved from the first, then Done and not
        ' saved at index 3.
        Assert.StartsWith("Album list not saved: The list could not be saved as C:\checked albums.txt.", messages(3))
    End Sub

    <Fact>
    Public Sub WriteAllAlbumsRenamesEveryAlbum()
        Assert.Equal({"Done: All albums processed."}, Run("MenuItem11_Click").Skip(1))
        ' Scans has no MP3s and keeps its name. Album Two's stale [128] becomes [192].
        Assert.Equal({"Artist", "Artist/Album One [128]", "Artist/Album Two [192]", "Mixed [128-192]", "Scans", "VBR Album [VBR 105]"}, Folders(root))
    End Sub

    <Fact>
    Public Sub WriteNewAlbumsOnlyLeavesTaggedSubfolders()
        Assert.Equal({"Done: All albums processed."}, Run("MenuItem7_Click").Skip(1))
        ' Album Two keeps its old [128] tag, and VBR Album stays untagged.
        Assert.Equal({"Artist", "Artist/Album One [128]", "Artist/Album Two [128]", "Mixed [128-192]", "Scans", "VBR Album"}, Folders(root))
    End Sub

    <Fact>
    Public Sub RemoveAllBitratesStripsEveryTag()
        Run("MenuItem11_Click")
        Assert.Equal({"Done: All detected bitrates removed."}, Run("MenuItem10_Click").Skip(1))
        ' The removal runs on the tags that the write-all run just added.
        Assert.Equal({"Artist", "Artist/Album One", "Artist/Album Two", "Mixed", "Scans", "VBR Album"}, Folders(root))
    End Sub

    <Fact>
    Public Sub RenameThatCannotBeDoneIsWarned()
        ' The target name already exists, so renaming Album One fails. The warning names the
        ' source path and the run ends with the error summary.
        Directory.CreateDirectory(Path.Combine(root, "Artist", "Album One [128]"))
        Dim messages As List(Of String) = Run("MenuItem11_Click")
        Assert.StartsWith("Warning: Album: " & vbCrLf & root & "\Artist\Album One" & vbCrLf, messages(1))
        Assert.Equal("Done: All albums processed, but there where errors.", messages.Last())
        Assert.Contains("Artist/Album One", Folders(root))
    End Sub

    ''' <summary>File > Save album list on root: the messages shown.</summary>
    Private Function SaveAlbumList() As List(Of String)
        ' The Answerer exists before the window opens and is disposed after it closes, so every
        ' message box is noted.
        Dim answers As New Answerer
        Using main As bitratewriter = NewMain()
            main.Dir2.Path = root
            main.Menu.MenuItems(0).MenuItems(0).PerformClick()
        End Using
        answers.Dispose()
        Return answers.Messages
    End Function

    <Fact>
    Public Sub SaveAlbumListWritesFoldersWithMp3s()
        Assert.StartsWith("Album list saved: ", SaveAlbumList().Single())
        ' Only folders that hold MP3s are listed: Artist and Scans are missing, and tags already
        ' in names are kept.
        Assert.Equal({"Artist\Album One", "Artist\Album Two [128]", "Mixed", "VBR Album"}, File.ReadAllLines(Path.Combine(Output, "C:", "albumlist.txt")))
        Dim messages As List(Of String) = Nothing
        Blocked(Path.Combine(Output, "C:", "albumlist.txt"), Sub() messages = SaveAlbumList())
        Assert.StartsWith("Album list not saved: The list could not be saved as C:\albumlist.txt.", messages.Single())
    End Sub
End Class
