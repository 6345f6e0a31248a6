Imports ShazamMP3
Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class checkbitrates

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub checkbitrates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-------------------------------------------------------------------------------
        ' This procedure collects all albums in a directory, reads trough
        ' mp3 files in that directory and related subdirectories (albums) to check for
        ' VBR encoding.
        ' For quicker processing it is not checked if a directory given by the user is
        ' an album dir, as only dirs with mp3 files will be processed anyhow.
        '-------------------------------------------------------------------------------
        Dim bitratenr, formatnr, lownr, highnr, itemnr, filenr, i, slashpos As Integer
        Dim act, filename, currentdir, filedetected, replacewith As String
        Dim lowbitrate, highbitrate, parentfolder As String
        Dim no_mp3, vbrinalbum, donotrelease As Boolean
        Dim folder, startfolder As Object
        Dim Mp3_file1 As cMP3File

        ' Shows the form before the long scan, because Load runs before the form would
        ' otherwise appear.
        Me.Show()
        Me.Cursor = Cursors.WaitCursor
        '-------------------------------------------------------------------------------
        ' Setup busybox window and get the selected folder.
        '-------------------------------------------------------------------------------
        Dim busybox1 As New busybox
        busybox1.Owner = Me
        busybox1.Show()
        busybox1.ProgressBar1.Value = 0
        busybox1.Text = "Collecting all folders..."
        List1.Items.Clear()
        List2.Items.Clear()
        Dim bitratewriter1 As New bitratewriter
        ' selectedfolder is read from the bitratewriter type, not from bitratewriter1. startfolder
        ' must match the form of the List1 paths, because it is removed from them as text at
        ' the end.
        startfolder = bitratewriter.selectedfolder
        Dir1.Path = startfolder
        Label2.Text = "All albums in folder " & startfolder
        Me.Refresh()
        Dir1.Refresh()
        '-------------------------------------------------------------------------------
        ' Get all directories in the current directory (albums if path is user album
        ' or profile directory) from Dir1 listbox into List1 listbox. Some dirs may
        ' not be albums but it is checked later for mp3 files.
        ' Next check the various sub-dirs (music/artist/album) for other albums.
        '-------------------------------------------------------------------------------
        File1.Path = Dir1.Path
        File1.Refresh()
        For itemnr = 0 To File1.Items.Count - 1
            ' A root path such as "C:\" already ends in a backslash, so no second one is
            ' added.
            If Microsoft.VisualBasic.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(itemnr))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(itemnr))
            End If
        Next
        For itemnr = 0 To Dir1.DirListCount - 1
            List1.Items.Add(Dir1.DirList(itemnr))
        Next
        '-------------------------------------------------------------------------------
        ' Only look for deeper subdirectories if the selected directory has at least
        ' one subdirectory.
        '-------------------------------------------------------------------------------
        If itemnr <> 0 Then
            i = 0
            ' List1 grows while it is walked: each folder's subfolders are appended to the
            ' end, and the loop stops only when i catches up. So every nesting level is
            ' reached, breadth first. Do...Loop Until runs at least once, which needs the
            ' guard above so that item 0 exists.
            Do
                Application.DoEvents()
                '-------------------------------------------------------------------------------
                ' Loop as long as i is less than nbr of recognized dirs in first level dir
                ' which can be sub-dirs of album but also the album dir itself (depending on
                ' the situation).
                '-------------------------------------------------------------------------------
                Dir1.Path = VB6.GetItemString(List1, i)
                For itemnr = 0 To Dir1.DirListCount - 1
                    List1.Items.Add(Dir1.DirList(itemnr))
                Next
                i = i + 1
                busybox1.Text = "Adding album " & i
                busybox1.ProgressBar1.Update()
                busybox1.Refresh()
            Loop Until i >= List1.Items.Count
        End If
        ' One cMP3File instance is reused for every file; MPEGHeader is read right after each
        ' ReadFile.
        Mp3_file1 = New cMP3File
        '-------------------------------------------------------------------------------
        ' Find out what dirs may be possible album dirs (mp3 file names included)
        ' Progress indicator in this loop really doesn't give useful information
        ' about progress, but with the busybox window it is good looking at the
        ' taskbar what is going on.
        '-------------------------------------------------------------------------------
        busybox1.ProgressBar1.Maximum = List1.Items.Count
        busybox1.ProgressBar1.Value = 0
        ' Processed from the last item back. With 10 folders, itemnr 9 shows "Processing
        ' folder 1 of 10".
        For itemnr = List1.Items.Count - 1 To 0 Step -1
            Application.DoEvents()
            busybox1.ProgressBar1.Increment(1)
            busybox1.Text = "Processing folder " & List1.Items.Count - itemnr & " of " & List1.Items.Count
            busybox1.Refresh()
            lowbitrate = ""
            highbitrate = ""
            no_mp3 = False
            vbrinalbum = False
            folder = ""
            currentdir = List1.Items(itemnr)
            ' An error here, such as a folder that can't be opened, ends the scan of this
            ' folder's files; the bitrates already gathered are kept and still produce a name.
            Try
                '-------------------------------------------------------------------------------
                ' Try loop prevents the program from halting, when for some reason
                ' there are errors, e.g. access to path not allowed, path locked, ...
                '-------------------------------------------------------------------------------
                File1.Path = currentdir
                If File1.Items.Count > 0 Then
                    For filenr = 0 To File1.Items.Count - 1
                        filename = File1.Items(filenr)
                        ' InStr gives a position, and Or on the two positions is nonzero when
                        ' either case matches anywhere in the name. Mixed case such as ".Mp3"
                        ' does not match.
                        If InStr(filename, ".mp3") Or InStr(filename, ".MP3") Then
                            filename = List1.Items(itemnr) & "\" & filename
                            act = ""
                            ' A file that can't be read is passed over; the folder's other files
                            ' are still read.
                            Try
                                Mp3_file1.ReadFile(filename)
                            Catch
                                Continue For
                            End Try
                            act = Mp3_file1.MPEGHeader.Bitrate
                            ' One file with a VBR header makes the album VBR.
                            If Mp3_file1.MPEGHeader.VBR Then vbrinalbum = True
                            If bitratewriter1.bitrate_is_vbr(act) = True Then
                                vbrinalbum = True
                            End If
                            ' The first MP3 in a folder seeds both limits. The empty string
                            ' stays the marker for "no MP3 seen yet".
                            If lowbitrate = "" Then lowbitrate = act
                            If highbitrate = "" Then highbitrate = act
                            ' Val compares numerically. As strings "96" > "128", but Val gives
                            ' 96 < 128.
                            If Val(lowbitrate) > Val(act) Then
                                lowbitrate = act
                            End If
                            If Val(highbitrate) < Val(act) Then
                                highbitrate = act
                            End If
                            '-------------------------------------------------------------------------
                            '  Even if a VBR bitrate is detected in high or low values at the first
                            '  file it is processed set it is possible that a VBR bitrate is found
                            '  in a later file during this loop.
                            '-------------------------------------------------------------------------
                            If bitratewriter1.bitrate_is_vbr(Val(lowbitrate)) = True Then
                                vbrinalbum = True
                                highbitrate = lowbitrate
                            End If
                            If bitratewriter1.bitrate_is_vbr(Val(highbitrate)) = True Then
                                vbrinalbum = True
                                highbitrate = lowbitrate
                            End If
                        End If
                    Next filenr
                End If
            Catch ex As Exception
                '-------------------------------------------------------------------------
                ' Exception information is not used in this program
                '-------------------------------------------------------------------------
            End Try
            ' Both empty means no MP3 was read. folder stays "", so the folder is not added to
            ' the list.
            If lowbitrate = "" And highbitrate = "" Then
                '-------------------------------------------------------------------------
                '  No mp3 files were found, this is not an mp3 directory
                '-------------------------------------------------------------------------
                no_mp3 = True
            End If
            If Not no_mp3 Then
                '-------------------------------------------------------------------------
                ' Split the path into the parent folder and the album folder name.
                '-------------------------------------------------------------------------
                ' For "D:\Music\Artist\Album", slashpos points at the last "\". folder becomes
                ' "Album" and parentfolder becomes "D:\Music\Artist\".
                slashpos = InStrRev(currentdir, "\")
                folder = Microsoft.VisualBasic.Right(currentdir, Len(currentdir) - slashpos)
                parentfolder = Microsoft.VisualBasic.Left(currentdir, slashpos)
                donotrelease = False
                ' donotrelease is set to False just above, so this block always runs.
                If donotrelease = False Then
                    busybox1.Refresh()
                    ' Old bitrate tags are stripped before the new one is appended, so a name
                    ' that is already tagged does not get a second tag.
                    For formatnr = 1 To bitratewriter.nrofdetectformats
                        '-----------------------------------------------------------------------
                        '  Remove all detected vbr stuff
                        '-----------------------------------------------------------------------
                        If InStr(folder, "vbr") > 0 Or InStr(folder, "VBR") Then
                            For bitratenr = 420 To 0 Step -1
                                filedetected = Replace(bitratewriter.detectformat(formatnr), "bitrate", Trim(Str(bitratenr)))
                                If InStr(folder, filedetected) > 0 Then
                                    folder = Replace(folder, filedetected, "")
                                End If
                            Next bitratenr
                        End If
                    Next formatnr
                    '-----------------------------------------------------------------------
                    '  Remove all detected low-bitrate - high-bitrate stuff
                    '-----------------------------------------------------------------------
                    For lownr = 1 To bitratewriter.nrofbitrates
                        For highnr = 1 To bitratewriter.nrofbitrates
                            For formatnr = 1 To bitratewriter.nrofdetectformats
                                filedetected = Replace(bitratewriter.detectformat(formatnr), "lowbitrate", bitratewriter.bitrates(lownr))
                                filedetected = Replace(filedetected, "highbitrate", bitratewriter.bitrates(highnr))
                                If InStr(folder, filedetected) > 0 Then
                                    folder = Replace(folder, filedetected, "")
                                End If
                            Next formatnr
                        Next highnr
                    Next lownr
                    '-----------------------------------------------------------------------
                    '  Remove all detected bitrate stuff
                    '-----------------------------------------------------------------------
                    For bitratenr = 1 To bitratewriter.nrofbitrates
                        For formatnr = 1 To bitratewriter.nrofdetectformats
                            filedetected = Replace(bitratewriter.detectformat(formatnr), "bitrate", bitratewriter.bitrates(bitratenr))
                            If InStr(folder, filedetected) > 0 Then
                                folder = Replace(folder, filedetected, "")
                            End If
                        Next formatnr
                    Next bitratenr
                    ' VBR wins over an equal low and high, and writeformat(2) uses highbitrate,
                    ' which the rate checks above make equal to lowbitrate when a rate is not
                    ' listed.
                    If lowbitrate = highbitrate Or vbrinalbum Then
                        If vbrinalbum Then
                            replacewith = Replace(bitratewriter.writeformat(2), "bitrate", highbitrate)
                            folder = Trim(folder) & replacewith
                        Else
                            replacewith = Replace(bitratewriter.writeformat(1), "bitrate", lowbitrate)
                            folder = Trim(folder) & replacewith
                        End If
                    Else
                        replacewith = Replace(bitratewriter.writeformat(3), "lowbitrate", lowbitrate)
                        replacewith = Replace(replacewith, "highbitrate", highbitrate)
                        folder = Trim(folder) & replacewith
                    End If
                End If
            End If
            '-------------------------------------------------------------------------
            ' Add the album with its new bitrate name to the folders listbox now
            '-------------------------------------------------------------------------
            If folder <> "" Then
                ' Strips the selected folder so entries are relative. With startfolder "D:\Music"
                ' and parentfolder "D:\Music\Artist\" this gives "Artist\Album...". An album
                ' directly in startfolder gets no prefix.
                folders.Items.Add(Replace(parentfolder, startfolder.TrimEnd("\"c) + "\", "") + folder)
                folders.Refresh()
            End If
        Next itemnr
        '-------------------------------------------------------------------------
        ' Finish with closing busybox1.
        '-------------------------------------------------------------------------
        busybox1.Close()
        Me.Focus()
        Me.Cursor = Cursors.Default
        MessageBox.Show(Me, "All albums processed.", "Done")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '-------------------------------------------------------------------------------
        ' Close the form
        '-------------------------------------------------------------------------------
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '-------------------------------------------------------------------------------
        ' This procedure writes the list of dirs to c:\checked albums.txt
        '-------------------------------------------------------------------------------
        Dim albumitem As Object
        Dim albumline As String
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Disposing the writer flushes its buffer into fs before the stream is closed.
            Using fs As New System.IO.FileStream("C:\checked albums.txt", FileMode.Create), writer As New System.IO.StreamWriter(fs)
                writer.WriteLine("")
                writer.WriteLine(Label2.Text)
                writer.WriteLine("")
                ' folders is Sorted, so the file lists albums in sorted order after the header lines.
                For Each albumitem In folders.Items
                    albumline = albumitem.ToString
                    writer.WriteLine(albumline)
                Next
            End Using
        Catch ex As Exception
            ' For example a drive root that the user may not write to.
            Me.Cursor = Cursors.Default
            MsgBox("The list could not be saved as C:\checked albums.txt." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Album list not saved")
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        MsgBox("The list with checked albums from the selected directory is" & vbCrLf & "saved as C:\checked albums.txt.", MsgBoxStyle.OkOnly, "Album list saved")
    End Sub
End Class
