' Renames album folders so their names carry the bitrate of the MP3 files inside, strips such tags
' again, and saves a list of album folders. On load it checks a name and key from the registry,
' enabling the three renaming commands only for a valid pair, and reads write formats, detect
' formats and known bitrates from formats.ini into shared arrays that the renaming code uses. Each
' routine walks the Dir2 selection breadth-first into List1 through the Dir1 and File1 controls,
' then works from the list's end, stripping old tags and building new ones from MP3 headers.
Imports System.Reflection
Imports System.ComponentModel
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class bitratewriter
    ''' <summary>
    ''' Filled by read_ini from index 1; index 0 is never set. Entries 1, 2 and 3 are used as the
    ''' single-bitrate, VBR and range patterns, with the placeholders "bitrate", "lowbitrate" and
    ''' "highbitrate" replaced by numbers.
    ''' </summary>
    Public Shared writeformat() As String
    ''' <summary>
    ''' Patterns used to find and remove an existing tag from a folder name, also 1-based; each may
    ''' hold the same placeholders as writeformat.
    ''' </summary>
    Public Shared detectformat() As String
    ''' <summary>
    ''' The known constant bitrates as text, 1-based. A folder name containing one of them counts as
    ''' tagged in hasbitrate, and a value not in this list counts as VBR in bitrate_is_vbr.
    ''' </summary>
    Public Shared bitrates() As String
    ''' <summary>
    ''' Number of entries in each array; the slot just past the last entry held the closing tag and
    ''' is cleared to an empty string.
    ''' </summary>
    Public Shared nrofwriteformats, nrofdetectformats, nrofbitrates As Integer
    ''' <summary>
    ''' Set from Dir2 just before the checkbitrates dialog is shown.
    ''' </summary>
    Public Shared selectedfolder As String
    ''' <summary>
    ''' Set by check_registration; enable_menu reads it.
    ''' </summary>
    Public Shared isregistered As Boolean
    ''' <summary>
    ''' Name read from the registry; it stays Nothing when the read fails, and key_ok then returns
    ''' False for it.
    ''' </summary>
    Public Shared regname As String

    ''' <summary>
    ''' Backing field for DefInstance.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As bitratewriter
    ''' <summary>
    ''' True only while the DefInstance getter runs its constructor call, which tells New to store
    ''' the new form as the default instance.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

    Public Sub New()
        MyBase.New()
        ' Only the first qualifying instance becomes the default; later ones leave the field as it
        ' is.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' A failure while reading the entry point through reflection leaves the default
                ' unset instead of stopping construction.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Returns the shared form, creating a new one when there is none or the old one was disposed,
    ''' for instance after it was closed.
    ''' </summary>
    Public Shared Property DefInstance() As bitratewriter
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' The flag must be set before New runs so that the constructor stores the form; it
                ' is cleared right after.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New bitratewriter()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As bitratewriter)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Windows Forms controls and OLE features such as the clipboard need the UI thread to run in a
    ''' single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Because Main is declared in this class, the instance created here becomes the default
        ' instance in the constructor.
        System.Windows.Forms.Application.Run(New bitratewriter())
    End Sub
    
    ''' <summary>
    ''' Order matters: enable_menu reads the isregistered flag set by check_registration, and
    ''' read_ini must fill the format arrays before any renaming command uses them.
    ''' </summary>
    Private Sub bitratewriter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call check_registration()
        Call enable_menu()
        Call read_ini()
    End Sub
    ''' <summary>
    ''' Builds the expected key from character codes of the name and returns True only when the
    ''' given key equals it as a string.
    ''' </summary>
    Public Function key_ok(ByVal lregname As String, ByVal lregkey As String) As Boolean

        ' The four constants scale the char5 term of each key group; declared as Object, they make
        ' the arithmetic below late bound.
        Dim chartotal1 As Object = 100
        Dim chartotal2 As Object = 200
        Dim chartotal3 As Object = 300
        Dim chartotal4 As Object = 400

        Dim keytotal1, keytotal2, keytotal3, keytotal4 As Object
        Dim char1, char2, char3, char4, char5 As Object
        Dim strlen As Integer
        Dim check As String

        key_ok = False

        Try
            ' Asc reads only the first character of its argument, so char3 and char5 both hold the
            ' name's first character code and char4 the first character of the right half. For a
            ' one-character name strlen / 2 is 0.5, which rounds to 0, so Left returns an empty
            ' string and Asc throws.
            strlen = Len(lregname)
            char1 = Asc(Microsoft.VisualBasic.Left(lregname, 1))
            char2 = Asc(Microsoft.VisualBasic.Right(lregname, 1))
            char3 = Asc(Microsoft.VisualBasic.Left(lregname, strlen / 2))
            char4 = Asc(Microsoft.VisualBasic.Right(lregname, strlen / 2))
            char5 = Asc(Microsoft.VisualBasic.Right(lregname, strlen))
            ' Each group is the hexadecimal text of its expression, cut to at most five characters
            ' from the right end for groups 1 and 3 and from the left end for groups 2 and 4; the
            ' four groups are then joined with hyphens.
            keytotal1 = Microsoft.VisualBasic.Right(Hex((char1 * char2) + (char3 + char4) - (char5 * chartotal1) * 100), 5)
            keytotal2 = Microsoft.VisualBasic.Left(Hex((char2 * char4) + (char1 + char2) - (char5 * chartotal2) * 100), 5)
            keytotal3 = Microsoft.VisualBasic.Right(Hex((char1 * char3) + (char2 + char4) - (char5 * chartotal3) * 100), 5)
            keytotal4 = Microsoft.VisualBasic.Left(Hex((char2 * char4) + (char3 + char1) - (char5 * chartotal4) * 100), 5)
            check = keytotal1 & "-" & keytotal2 & "-" & keytotal3 & "-" & keytotal4
        Catch
            ' An empty or one-character name, or any other failure above, lands here with check
            ' set to a fixed error text.
            check = "XXXXX ERROR XXXXX"
            key_ok = False
        End Try

        If lregkey = "" Then lregkey = "*EMPTY*"

        If lregkey = check Then
            key_ok = True
        Else
            key_ok = False
        End If

    End Function

    ''' <summary>
    ''' Reads regname and regkey from a subkey of HKEY_LOCAL_MACHINE, validates them with key_ok and
    ''' appends either the name or an unregistered notice to the form title.
    ''' </summary>
    Private Sub check_registration()
        Dim valid As Boolean = True
        Dim rk As Microsoft.Win32.RegistryKey
        Dim tmp As Object
        Dim regkey As String

        ' Any failure is swallowed: a missing subkey makes OpenSubKey return Nothing so GetValue
        ' throws, and opening the key writable can be refused to a user without write rights
        ' there. regkey then stays Nothing, which key_ok treats as empty.
        Try
            rk = Microsoft.Win32.Registry.LocalMachine

            rk = rk.OpenSubKey("Software\AlbumBitrateChecker", True)

            tmp = rk.GetValue("regkey")
            regkey = CStr(tmp)

            tmp = rk.GetValue("regname")
            regname = CStr(tmp)

            rk.Close()

        Catch
        End Try

        isregistered = False

        ' valid is True, so this branch is taken for a matching name and key.
        If key_ok(regname, regkey) = valid Then
            isregistered = True
            Me.Text = Me.Text & " - " & regname
        Else
            isregistered = False
            Me.Text = Me.Text & " - UNREGISTERED"
        End If

    End Sub
    ''' <summary>
    ''' MenuItem11, MenuItem7 and MenuItem10 start write_bitrates, update_bitrates and
    ''' remove_bitrates; they are enabled only for a registered copy and otherwise keep their
    ''' designer state.
    ''' </summary>
    Private Sub enable_menu()
        If isregistered Then
            MenuItem11.Enabled = True
            MenuItem7.Enabled = True
            MenuItem10.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Renames every folder below the Dir2 selection that holds at least one readable MP3: any old
    ''' tag is stripped and a new one is built from the lowest and highest bitrate found. A warning
    ''' is shown for each failed rename and a summary at the end.
    ''' </summary>
    Private Sub write_bitrates()
        Me.Cursor = Cursors.WaitCursor

        Dim bo As New busybox
        Dim i, j, x As Integer
        Dim albumpath, filename, filebitrate As String
        Dim bitrate As Integer
        Dim slashpos As Integer
        Dim start As Boolean
        Dim treatedfilepath As Object
        Dim rename_failed As Boolean

        ' Setting the owner keeps the progress box above this form.
        bo.Owner = Me
        bo.Show()

        bo.ProgressBar1.Value = 0
        bo.Text = "Collecting all albums..."

        List1.Items.Clear()
        List2.Items.Clear()
        ' Dir1 and File1 are working controls: pointing Dir1 at the chosen folder and File1 at
        ' Dir1 lists the root's subfolders and files.
        Dir1.Path = Dir2.Path
        Dir1.Refresh()
        File1.Path = Dir1.Path
        File1.Refresh()

        ' List2 gets the full paths of the files in the chosen folder itself, adding a backslash
        ' unless the path already ends with one, as a drive root does.
        For i = 0 To (File1.Items.Count - 1)
            If Microsoft.VisualBasic.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(i))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(i))
            End If
        Next i

        ' List1 gets the root's direct subfolders; the loop below then uses List1 as a queue,
        ' appending each entry's subfolders until j catches up with the growing count, so the list
        ' ends in breadth-first order without the root itself.
        For i = 0 To (Dir1.DirListCount - 1)
            List1.Items.Add(Dir1.DirList(i))
        Next i

        ' After the For loop i equals the number of subfolders, so i = 0 means the root has none
        ' and there is nothing to walk.
        If i = 0 Then
        Else
            j = 0

            Do
                ' DoEvents keeps the windows painting during the walk, which can be long on a
                ' large tree.
                Application.DoEvents()
                Dir1.Path = VB6.GetItemString(List1, j)
                For i = 0 To (Dir1.DirListCount - 1)
                    List1.Items.Add(Dir1.DirList(i))
                Next i

                j = j + 1
                bo.Text = "Adding album " & j
                bo.Update()

            Loop Until j >= List1.Items.Count
        End If

        ' One reader object is reused for every file of every album.
        Dim file As New ShazamMP3.cMP3File
        Dim token As String

        bo.ProgressBar1.Maximum = List1.Items.Count
        bo.ProgressBar1.Value = 0

        ' Going from the end of the breadth-first list reaches every subfolder before its parent,
        ' so renaming a parent never changes a path still waiting in List1.
        For x = List1.Items.Count - 1 To 0 Step -1

            Application.DoEvents()

            bo.ProgressBar1.Increment(1)

            ' Count - (x + 1) + 1 is Count - x, so with 10 albums the first pass (x = 9) shows
            ' "Processing album 1 of 10".
            bo.Text = "Processing album " & List1.Items.Count - (x + 1) + 1 & " of " & List1.Items.Count
            bo.Update()

            ' These start empty for each album; both stay empty when no MP3 in it could be read.
            Dim lowbitrate As String = ""
            Dim highbitrate As String = ""
            Dim no_mp3 As Boolean = False
            Dim has_vbr As Boolean = False


            albumpath = List1.Items(x)

            ' A failure outside the per-file read, such as a folder that can no longer be listed,
            ' ends this album's scan and keeps whatever bitrates were found so far.
            Try

                File1.Path = albumpath

                If File1.Items.Count > 0 Then

                    For j = 0 To (File1.Items.Count - 1)

                        filename = File1.Items(j)
                        ' InStr returns a position, and Or of two positions is nonzero when either
                        ' is found. The test matches ".mp3" anywhere in the name, not only as the
                        ' extension, and only in all lower or all upper case.
                        If InStr(filename, ".mp3") Or InStr(filename, ".MP3") Then
                            filename = List1.Items(x) & "\" & filename

                            filebitrate = ""
                            ' A file that can't be read is passed over; the album's other files
                            ' are still read.
                            Try
                                file.ReadFile(filename)
                            Catch
                                Continue For
                            End Try
                            filebitrate = file.MPEGHeader.Bitrate

                            ' One file with a VBR header makes the album VBR.
                            If file.MPEGHeader.VBR Then has_vbr = True

                            ' A bitrate that is not one of the configured values also marks the
                            ' album as VBR.
                            If bitrate_is_vbr(filebitrate) Then has_vbr = True

                            If lowbitrate = "" Then lowbitrate = filebitrate
                            If highbitrate = "" Then highbitrate = filebitrate

                            ' For files at 128, 192 and 160 this leaves lowbitrate "128" and
                            ' highbitrate "192".
                            If Val(lowbitrate) > Val(filebitrate) Then lowbitrate = filebitrate
                            If Val(highbitrate) < Val(filebitrate) Then highbitrate = filebitrate

                            ' When the current lowest or highest value is not a configured
                            ' bitrate, highbitrate is set to lowbitrate, so the VBR tag built from
                            ' it shows the lowest value. With 128, 160 and 192 configured, files
                            ' at 128 and 200 end with both at "128" and has_vbr set.
                            If bitrate_is_vbr(Val(lowbitrate)) Then has_vbr = True : highbitrate = lowbitrate
                            If bitrate_is_vbr(Val(highbitrate)) Then has_vbr = True : highbitrate = lowbitrate

                        End If

                    Next j

                End If

            Catch e As Exception

            End Try

            ' No MP3 was read, either because there is none or because the first read threw. Such
            ' folders are left unrenamed.
            If lowbitrate = "" And highbitrate = "" Then

                no_mp3 = True

            End If

            If Not no_mp3 Then

                ' treatedfilepath starts as the last path component, the folder's own name; the
                ' parent part up to and including the backslash is put back before the rename.
                slashpos = InStrRev(albumpath, "\")
                treatedfilepath = Microsoft.VisualBasic.Right(albumpath, Len(albumpath) - slashpos)

                start = False

                ' start is always False here, so only the Else branch runs.
                If start Then
                Else
                    ' First pass, only for names containing "vbr" or "VBR": each detect format is
                    ' tried with every number from 420 down to 0. With a format "VBR bitrate",
                    ' "Album VBR 192" loses "VBR 192" at 192; counting up would first remove "VBR
                    ' 1" and leave "Album 92".
                    For i = 1 To nrofdetectformats
                        If InStr(treatedfilepath, "vbr") > 0 Or InStr(treatedfilepath, "VBR") Then
                            For bitrate = 420 To 0 Step -1
                                token = Replace(detectformat(i), "bitrate", Trim(Str(bitrate)))
                                If InStr(treatedfilepath, token) > 0 Then treatedfilepath = Replace(treatedfilepath, token, "")
                            Next bitrate
                        End If
                    Next i
                    ' Range formats are stripped with every ordered pair of configured bitrates
                    ' before single ones, since a single format could otherwise remove only part
                    ' of a range: with "bitrate kbps" and "lowbitrate-highbitrate kbps", "128-192
                    ' kbps" would lose just "192 kbps" and keep "128-".
                    For bitrate = 1 To nrofbitrates
                        For i = 1 To nrofbitrates
                            For j = 1 To nrofdetectformats
                                token = Replace(detectformat(j), "lowbitrate", bitrates(bitrate))
                                token = Replace(token, "highbitrate", bitrates(i))
                                If InStr(treatedfilepath, token) > 0 Then treatedfilepath = Replace(treatedfilepath, token, "")
                            Next j
                        Next i
                    Next bitrate
                    For bitrate = 1 To nrofbitrates
                        For i = 1 To nrofdetectformats
                            token = Replace(detectformat(i), "bitrate", bitrates(bitrate))
                            If InStr(treatedfilepath, token) > 0 Then treatedfilepath = Replace(treatedfilepath, token, "")
                        Next i
                    Next bitrate
                    ' Entry 2 (VBR, filled with highbitrate) is used whenever has_vbr is set,
                    ' entry 1 (filled with lowbitrate) when all files share one bitrate, and entry
                    ' 3 (range) otherwise. The stripped name is trimmed first, so "Album " with a
                    ' format " [bitrate]" and 192 gives "Album [192]".
                    If lowbitrate = highbitrate Or has_vbr Then
                        If has_vbr Then
                            token = Replace(writeformat(2), "bitrate", highbitrate)
                            treatedfilepath = Trim(treatedfilepath) & token
                        Else
                            token = Replace(writeformat(1), "bitrate", lowbitrate)
                            treatedfilepath = Trim(treatedfilepath) & token
                        End If
                    Else
                        token = Replace(writeformat(3), "lowbitrate", lowbitrate)
                        token = Replace(token, "highbitrate", highbitrate)
                        treatedfilepath = Trim(treatedfilepath) & token
                    End If

                End If

                Try
                    If highbitrate <> "" Then
                        treatedfilepath = Microsoft.VisualBasic.Left(albumpath, slashpos) + treatedfilepath
                        ' FileSystem.Rename moves the folder; it throws when the target exists,
                        ' including when the new name equals the old one.
                        FileSystem.Rename(albumpath, treatedfilepath)
                    End If
                Catch ex As Exception

                    ' An unchanged name means the folder already carried exactly this tag, so the
                    ' failed rename is not reported.
                    If albumpath = treatedfilepath Then

                    Else
                        MessageBox.Show((Me), "Album: " & _
                                        vbCrLf & albumpath & vbCrLf & vbCrLf & _
                                        "Could not be renamed to:" & vbCrLf & treatedfilepath & vbCrLf & vbCrLf & _
                                        "Possible reasons:" & vbCrLf & vbCrLf & _
                                        "- A folder with that name already exists." & vbCrLf & _
                                        "- The folder is write protected.", "Warning")
                        ' The loop goes on with the next album; the flag only changes the closing
                        ' message.
                        rename_failed = True
                    End If
                End Try

            End If

        Next x

        Me.Cursor = Cursors.Default
        ' Refreshing Dir2 shows the new folder names in the visible tree.
        Dir2.Refresh()
        bo.Close()

        Dim ds As String
        If rename_failed Then
            ds = "All albums processed, but there where errors."
        Else
            ds = "All albums processed."
        End If

        MessageBox.Show((Me), ds, "Done")

    End Sub
    ''' <summary>
    ''' Works like write_bitrates, but only on folders whose names hasbitrate does not see as
    ''' tagged, so albums that already carry a tag keep their names.
    ''' </summary>
    Private Sub update_bitrates()
        Me.Cursor = Cursors.WaitCursor

        Dim bo As New busybox
        Dim i, j, x As Integer
        Dim albumpath, filename, filebitrate As String
        Dim bitrate As Integer
        Dim slashpos As Integer
        Dim start As Boolean
        Dim treatedfilepath As Object
        Dim rename_failed As Boolean

        bo.Owner = Me
        bo.Show()

        bo.ProgressBar1.Value = 0
        bo.Text = "Collecting all albums..."

        List1.Items.Clear()
        List2.Items.Clear()
        Dir1.Path = Dir2.Path
        Dir1.Refresh()
        File1.Path = Dir1.Path
        File1.Refresh()

        For i = 0 To (File1.Items.Count - 1)
            If Microsoft.VisualBasic.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(i))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(i))
            End If
        Next i

        For i = 0 To (Dir1.DirListCount - 1)
            ' A tagged subfolder of the root is left out of List1.
            If hasbitrate(Dir1.DirList(i)) Then Continue For
            List1.Items.Add(Dir1.DirList(i))
        Next i

        ' The count is tested here rather than i, because i equals the number of subfolders even
        ' when every one of them was skipped.
        If List1.Items.Count = 0 Then
        Else
            j = 0

            Do
                Dir1.Path = VB6.GetItemString(List1, j)

                Application.DoEvents()
                For i = 0 To (Dir1.DirListCount - 1)
                    ' A tagged folder is not added, so nothing under it is walked either.
                    If hasbitrate(Dir1.DirList(i)) Then Continue For
                    List1.Items.Add(Dir1.DirList(i))
                Next i

                j = j + 1
                bo.Text = "Adding album " & j
                bo.Update()

            Loop Until j >= List1.Items.Count
        End If

        Dim file As New ShazamMP3.cMP3File
        Dim token As String

        bo.ProgressBar1.Maximum = List1.Items.Count
        bo.ProgressBar1.Value = 0

        ' Reverse order again renames subfolders before their parents.
        For x = List1.Items.Count - 1 To 0 Step -1

            Application.DoEvents()

            bo.ProgressBar1.Increment(1)

            bo.Text = "Processing album " & List1.Items.Count - (x + 1) + 1 & " of " & List1.Items.Count
            bo.Update()

            Dim lowbitrate As String = ""
            Dim highbitrate As String = ""
            Dim no_mp3 As Boolean = False
            Dim has_vbr As Boolean = False

            albumpath = List1.Items(x)

            Try

                File1.Path = albumpath

                If File1.Items.Count > 0 Then

                    For j = 0 To (File1.Items.Count - 1)

                        filename = File1.Items(j)
                        If InStr(filename, ".mp3") Or InStr(filename, ".MP3") Then
                            filename = List1.Items(x) & "\" & filename

                            filebitrate = ""
                            Try
                                file.ReadFile(filename)
                            Catch
                                Continue For
                            End Try
                            filebitrate = file.MPEGHeader.Bitrate

                            If file.MPEGHeader.VBR Then has_vbr = True

                            If bitrate_is_vbr(filebitrate) Then has_vbr = True

                            If lowbitrate = "" Then lowbitrate = filebitrate
                            If highbitrate = "" Then highbitrate = filebitrate

                            If Val(lowbitrate) > Val(filebitrate) Then lowbitrate = filebitrate
                            If Val(highbitrate) < Val(filebitrate) Then highbitrate = filebitrate

                            ' Same rule as in write_bitrates: a lowest or highest value outside
                            ' the configured list turns the tag into VBR showing the lowest value.
                            If bitrate_is_vbr(Val(lowbitrate)) Then has_vbr = True : highbitrate = lowbitrate
                            If bitrate_is_vbr(Val(highbitrate)) Then has_vbr = True : highbitrate = lowbitrate

                        End If

                    Next j

                End If

            Catch e As Exception

            End Try

            If lowbitrate = "" And highbitrate = "" Then

                no_mp3 = True

            End If

            If Not no_mp3 Then

                slashpos = InStrRev(albumpath, "\")
                treatedfilepath = Microsoft.VisualBasic.Right(albumpath, Len(albumpath) - slashpos)

                start = False

                If start Then
                Else
                    For i = 1 To nrofdetectformats
                        If InStr(treatedfilepath, "vbr") > 0 Or InStr(treatedfilepath, "VBR") Then
                            ' Counting down tries longer numbers first, as in write_bitrates.
                            For bitrate = 420 To 0 Step -1
                                token = Replace(detectformat(i), "bitrate", Trim(Str(bitrate)))
                                If InStr(treatedfilepath, token) > 0 Then treatedfilepath = Replace(treatedfilepath, token, "")
                            Next bitrate
                        End If
                    Next i
                    For bitrate = 1 To nrofbitrates
                        For i = 1 To nrofbitrates
                            For j = 1 To nrofdetectformats
                                token = Replace(detectformat(j), "lowbitrate", bitrates(bitrate))
                                token = Replace(token, "highbitrate", bitrates(i))
                                If InStr(treatedfilepath, token) > 0 Then treatedfilepath = Replace(treatedfilepath, token, "")
                            Next j
                        Next i
                    Next bitrate
                    For bitrate = 1 To nrofbitrates
                        For i = 1 To nrofdetectformats
                            token = Replace(detectformat(i), "bitrate", bitrates(bitrate))
                            If InStr(treatedfilepath, token) > 0 Then treatedfilepath = Replace(treatedfilepath, token, "")
                        Next i
                    Next bitrate
                    If lowbitrate = highbitrate Or has_vbr Then
                        If has_vbr Then
                            token = Replace(writeformat(2), "bitrate", highbitrate)
                            treatedfilepath = Trim(treatedfilepath) & token
                        Else
                            token = Replace(writeformat(1), "bitrate", lowbitrate)
                            treatedfilepath = Trim(treatedfilepath) & token
                        End If
                    Else
                        token = Replace(writeformat(3), "lowbitrate", lowbitrate)
                        token = Replace(token, "highbitrate", highbitrate)
                        treatedfilepath = Trim(treatedfilepath) & token
                    End If

                End If

                Try
                    If highbitrate <> "" Then
                        treatedfilepath = Microsoft.VisualBasic.Left(albumpath, slashpos) + treatedfilepath
                        FileSystem.Rename(albumpath, treatedfilepath)
                    End If
                Catch ex As Exception

                    If albumpath = treatedfilepath Then

                    Else
                        MessageBox.Show((Me), "Album: " & _
                                        vbCrLf & albumpath & vbCrLf & vbCrLf & _
                                        "Could not be renamed to:" & vbCrLf & treatedfilepath & vbCrLf & vbCrLf & _
                                        "Possible reasons:" & vbCrLf & vbCrLf & _
                                        "- A folder with that name already exists." & vbCrLf & _
                                        "- The folder is write protected.", "Warning")
                        rename_failed = True
                    End If
                End Try

            End If

        Next x

        Me.Cursor = Cursors.Default
        Dir2.Refresh()
        bo.Close()

        Dim ds As String
        If rename_failed Then
            ds = "All albums processed, but there where errors."
        Else
            ds = "All albums processed."
        End If

        MessageBox.Show((Me), ds, "Done")

    End Sub
    ''' <summary>
    ''' Strips every detected tag from the names of all folders below the Dir2 selection, without
    ''' reading any MP3 and whether or not a folder holds music.
    ''' </summary>
    Private Sub remove_bitrates()

        Me.Cursor = Cursors.WaitCursor

        Dim bo As New busybox
        Dim i, j, x, bitrate As Integer
        Dim slashpos As Long
        Dim rename_failed As Boolean
        bo.Owner = Me
        bo.Show()

        bo.Text = "Collecting all albums..."
        bo.ProgressBar1.Value = 0

        List1.Items.Clear()
        List2.Items.Clear()
        Dir1.Path = Dir2.Path
        Dir1.Refresh()
        File1.Path = Dir1.Path
        File1.Refresh()

        For i = 0 To (File1.Items.Count - 1)
            If Microsoft.VisualBasic.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(i))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(i))
            End If
        Next i

        For i = 0 To (Dir1.DirListCount - 1)
            List1.Items.Add(Dir1.DirList(i))
        Next i

        ' As in write_bitrates, i = 0 here means the root has no subfolders.
        If i = 0 Then
        Else
            j = 0

            Do
                Application.DoEvents()
                Dir1.Path = VB6.GetItemString(List1, j)
                For i = 0 To (Dir1.DirListCount - 1)
                    List1.Items.Add(Dir1.DirList(i))
                Next i

                j = j + 1

            Loop Until j >= List1.Items.Count
        End If

        Dim token As String
        Dim checking As Boolean

        bo.ProgressBar1.Maximum = List1.Items.Count
        bo.ProgressBar1.Value = 0

        ' Walks the list from the end so each subfolder is renamed before its parent.
        For x = List1.Items.Count - 1 To 0 Step -1
            Application.DoEvents()
            bo.ProgressBar1.Increment(1)
            bo.Text = "Processing album " & List1.Items.Count - (x + 1) + 1 & " of " & List1.Items.Count
            bo.Update()
            bo.Refresh()

            Dim albumpath As String
            Dim treatedfilepath As Object


            albumpath = List1.Items(x)
            slashpos = InStrRev(albumpath, "\")
            treatedfilepath = Microsoft.VisualBasic.Right(albumpath, Len(albumpath) - slashpos)

            ' checking is always False, so the Else branch always runs.
            checking = False

            If checking Then
            Else

                ' The outer loop repeats the whole VBR pass once per detect format; each
                ' repetition tries every detect format with every number from 420 down to 0.
                For bitrate = 1 To nrofdetectformats
                    If InStr(treatedfilepath, "vbr") > 0 Or InStr(treatedfilepath, "VBR") Then
                        For j = 420 To 0 Step -1
                            For i = 1 To nrofdetectformats
                                token = Replace(detectformat(i), "bitrate", Trim(Str(j)))
                                If InStr(treatedfilepath, token) > 0 Then treatedfilepath = Replace(treatedfilepath, token, "")
                            Next i
                        Next j
                    End If
                Next bitrate
                ' Range tags are removed before single ones, for the reason given in
                ' write_bitrates.
                For bitrate = 1 To nrofbitrates
                    For j = 1 To nrofbitrates
                        For i = 1 To nrofdetectformats
                            token = Replace(detectformat(i), "lowbitrate", bitrates(bitrate))
                            token = Replace(token, "highbitrate", bitrates(j))
                            If InStr(treatedfilepath, token) > 0 Then treatedfilepath = Replace(treatedfilepath, token, "")
                        Next i
                    Next j
                Next bitrate
                For bitrate = 1 To nrofbitrates
                    For i = 1 To nrofdetectformats
                        token = Replace(detectformat(i), "bitrate", bitrates(bitrate))
                        If InStr(treatedfilepath, token) > 0 Then treatedfilepath = Replace(treatedfilepath, token, "")
                    Next i
                Next bitrate

                Try
                    ' The stripped name is not trimmed here, so spaces left around a removed tag
                    ' stay in the new name. A folder with no tag gets its own name back, and that
                    ' rename fails without a warning.
                    treatedfilepath = Microsoft.VisualBasic.Left(albumpath, slashpos) + treatedfilepath
                    FileSystem.Rename(albumpath, treatedfilepath)
                Catch ex As Exception
                    ' A rename to the unchanged name fails silently, as in write_bitrates.
                    If albumpath = treatedfilepath Then Exit Try
                    MessageBox.Show((Me), "Album: " & vbCrLf & albumpath & vbCrLf & vbCrLf & _
                        "Could not be renamed to:" & vbCrLf & treatedfilepath & vbCrLf & vbCrLf & _
                        "Possible reasons:" & vbCrLf & vbCrLf & _
                        "- A folder with that name already exists." & vbCrLf & _
                        "- The folder is write protected.", "Warning")
                    rename_failed = True
                End Try

            End If
        Next x

        Me.Cursor = Cursors.Default
        Dir2.Refresh()
        bo.Close()

        Dim ds As String
        If rename_failed Then
            ds = "All detected bitrates removed, but there where errors."
        Else
            ds = "All detected bitrates removed."
        End If
        MessageBox.Show((Me), ds, "Done")

    End Sub
    ''' <summary>
    ''' Collects all folders with get_albums, then writes those holding MP3 files with
    ''' write_albumlist; the second step reads the List1 contents left by the first.
    ''' </summary>
    Private Sub savealbumlist()

        Call get_albums()
        Call write_albumlist()

    End Sub
    ''' <summary>
    ''' Same breadth-first walk as write_bitrates, filling List1 with every folder below the Dir2
    ''' selection, but with a waitbox and no renaming.
    ''' </summary>
    Private Sub get_albums()

        Me.Cursor = Cursors.WaitCursor
        Dim wo As New waitbox
        Dim i, j As Integer
        wo.Owner = Me
        wo.Show()

        wo.Text = "Collecting all albums..."
        wo.Refresh()
        wo.Update()
        List1.Items.Clear()

        List2.Items.Clear()
        Dir1.Path = Dir2.Path
        Dir1.Refresh()
        File1.Path = Dir1.Path
        File1.Refresh()

        For i = 0 To (File1.Items.Count - 1)
            If Microsoft.VisualBasic.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(i))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(i))
            End If
        Next i

        For i = 0 To (Dir1.DirListCount - 1)
            List1.Items.Add(Dir1.DirList(i))
        Next i

        ' i = 0 after the For loop means the root has no subfolders.
        If i = 0 Then
        Else
            j = 0

            Do
                Application.DoEvents()
                Dir1.Path = VB6.GetItemString(List1, j)
                For i = 0 To (Dir1.DirListCount - 1)
                    List1.Items.Add(Dir1.DirList(i))

                Next i

                j = j + 1
                wo.Text = "Adding folder " & j
                wo.Update()

            Loop Until j >= List1.Items.Count
        End If

        Me.Cursor = Cursors.Default
        Dir2.Refresh()
        wo.Close()

    End Sub
    ''' <summary>
    ''' Writes one line per List1 folder that holds a file whose name includes ".mp3" in any case,
    ''' to a fixed file at the root of drive C.
    ''' </summary>
    Private Sub write_albumlist()

        Dim folder As Object
        Dim hasmp3 As Boolean
        Dim i As Integer
        Dim linedata As String

        Me.Cursor = Cursors.WaitCursor

        Try
            ' FileMode.Create replaces any earlier list; Using closes the writer and the stream
            ' even when a write throws.
            Using fs As New System.IO.FileStream("C:\albumlist.txt", System.IO.FileMode.Create), streamwriter As New System.IO.StreamWriter(fs)

                For Each folder In List1.Items

                    ' File1 is repointed at each folder in turn and is left on the last one
                    ' afterwards.
                    File1.Path = folder.ToString

                    hasmp3 = False

                    For i = 0 To File1.Items.Count - 1
                        If InStr(LCase(File1.Items(i)), ".mp3") Then hasmp3 = True
                    Next

                    If hasmp3 Then

                        ' Lines are written relative to the selected folder. A drive root already
                        ' ends in a backslash.
                        linedata = Replace(folder.ToString, Dir2.Path.TrimEnd("\"c) & "\", "")

                        ' With D:\Music chosen, D:\Music\Artist\Album is written as Artist\Album.
                        streamwriter.WriteLine(linedata)

                    End If

                Next folder

            End Using
        Catch ex As Exception
            ' For example a drive root that the user may not write to.
            Me.Cursor = Cursors.Default
            MessageBox.Show("The list could not be saved as C:\albumlist.txt." & vbCrLf & ex.Message, "Album list not saved")
            Exit Sub
        End Try

        Me.Cursor = Cursors.Default

        MessageBox.Show("The list with albums from the selected directory is" & vbCrLf & "saved as C:\albumlist.txt.", "Album list saved")


    End Sub
    ''' <summary>
    ''' Loads the three sections of formats.ini, looked up in the current working directory, into
    ''' the shared arrays. Each section is found by skipping lines up to its opening tag and ends at
    ''' its closing tag; the file must hold the sections in the order write, detect, bitrates.
    ''' </summary>
    Private Sub read_ini()

        Dim readLine As String
        Dim i As Integer

        Dim file As New System.IO.StreamReader("formats.ini")

        Do
            readLine = file.ReadLine()
        Loop Until readLine = "<write formats>"

        i = 0
        Do
            i = i + 1
            ' ReDim Preserve grows the array by one slot per line read; a blank line decrements i,
            ' so the next line reuses that slot. Lines "A", "", "B", "</write formats>" give
            ' entries 1 = A, 2 = B and a count of 2.
            ReDim Preserve writeformat(i)
            readLine = file.ReadLine()
            If readLine <> "" Then writeformat(i) = readLine Else i = i - 1
        Loop Until writeformat(i) = "</write formats>"

        ' The closing tag sits in the last slot; clearing it leaves entries 1 to i - 1 as the
        ' formats.
        writeformat(i) = ""
        nrofwriteformats = i - 1

        Do
            readLine = file.ReadLine()
        Loop Until readLine = "<detect formats>"
        i = 0
        Do
            i = i + 1
            ReDim Preserve detectformat(i)
            readLine = file.ReadLine()
            If readLine <> "" Then detectformat(i) = readLine Else i = i - 1
        Loop Until detectformat(i) = "</detect formats>"

        detectformat(i) = ""
        nrofdetectformats = i - 1

        Do
            readLine = file.ReadLine()
        Loop Until readLine = "<bitrates>"
        i = 0
        Do
            i = i + 1
            ReDim Preserve bitrates(i)
            readLine = file.ReadLine()
            If readLine <> "" Then bitrates(i) = readLine Else i = i - 1
        Loop Until bitrates(i) = "</bitrates>"

        bitrates(i) = ""
        nrofbitrates = i - 1
        file.Close()

    End Sub
    ''' <summary>
    ''' Checks only the last path component: it counts as tagged when it contains "vbr" in any case
    ''' or any configured bitrate text as a substring. With 128 configured, "Top 128 Hits" counts as
    ''' tagged.
    ''' </summary>
    Public Function hasbitrate(ByVal albumpath As String) As Boolean
        Dim i As Integer
        Dim folder As String
        Dim has As Boolean
        Dim j As Integer

        j = InStrRev(albumpath, "\")
        folder = Microsoft.VisualBasic.Right(albumpath, (Len(albumpath) - j))
        has = False
        If InStr(LCase(folder), "vbr") Then has = True
        If has = False Then
            For i = 1 To nrofbitrates
                If InStr(folder, bitrates(i)) Then has = True
            Next
        End If
        hasbitrate = has
    End Function
    ''' <summary>
    ''' Returns True unless the value equals one of the configured bitrates, so with an empty list
    ''' every value counts as VBR. Callers pass header text or Val results, which are converted to
    ''' Long on the way in, and each list entry is compared as a number.
    ''' </summary>
    Public Function bitrate_is_vbr(ByVal bitrate As Long) As Boolean
        Dim i As Integer
        Dim vbr As Boolean = True
        For i = 1 To nrofbitrates
            If bitrate = bitrates(i) Then vbr = False
        Next
        bitrate_is_vbr = vbr
    End Function

    ''' <summary>
    ''' Keeps the working Dir1 control on the folder picked in the visible Dir2.
    ''' </summary>
    Private Sub Dir2_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Dir2.Change
        Dir1.Path = Dir2.Path()
    End Sub

    Private Sub Drive1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Drive1.SelectedIndexChanged
        ' Errors such as a drive that is not ready are ignored, leaving Dir2 on its previous path.
        On Error Resume Next
        ' The drive list's value begins with the letter and colon; adding a backslash makes it the
        ' drive root, so "c:" becomes "c:\".
        Dir2.Path = Microsoft.VisualBasic.Left(Drive1.Drive, 2) & "\"
        Dir2.Refresh()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim vBox As New aboutbox
        vBox.ShowDialog()
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' End stops the application at once, without raising the form's closing events.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        End
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Asks first, because write_bitrates renames every album below the selection.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Dim assure As String

        assure = "All albumnames found will be cleaned from any existing bitrates" & vbCrLf & "and the selected bitrate format will be added." & vbCrLf & "Are you sure you want to continue?"

        If MessageBox.Show(assure, "Write all bitrates", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            write_bitrates()

        End If

    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        Dim assure As String

        assure = "All albumnames found will be cleaned from any existing bitrates." & vbCrLf & "Are you sure you want to continue?"

        If MessageBox.Show(assure, "Remove all bitrates", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            remove_bitrates()
        End If

    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Dim assure As String

        assure = "Only the albums without a bitrate will be processed." & vbCrLf & "Are you sure you want to continue?"

        If MessageBox.Show(assure, "Write new bitrates", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            update_bitrates()
        End If

    End Sub

    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        Dim fbox As New writeformatsbox

        fbox.ShowDialog()
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        Dim fbox As New detectedformatsbox

        fbox.ShowDialog()
    End Sub

    Private Sub MenuItem5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        savealbumlist()
    End Sub

    ''' <summary>
    ''' selectedfolder is set before the dialog opens, so the shared field holds the current Dir2
    ''' path while the dialog is shown.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click

        selectedfolder = Dir2.Path

        Dim cBox As New checkbitrates
        cBox.ShowDialog()


    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Dim rBox As New registrationbox

        rBox.ShowDialog()

    End Sub
End Class
