' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6), which is
' Windows-only and can't be had here: the folder, file and drive lists that the forms use.
' Paths are joined with "\" as the program expects; under Mono, MONO_IOMAP=all opens them.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Class DirListBox
        Inherits ListBox

        Private m_path As String = CurDir()
        Private m_names() As String = {}

        Public Event Change As EventHandler

        Public Sub New()
            ReadFolder(m_path)
        End Sub

        ' Setting it to a folder that doesn't exist throws and leaves the list where it was.
        Public Property Path() As String
            Get
                Return m_path
            End Get
            Set(ByVal value As String)
                value = value.TrimEnd("\"c, "/"c)
                If value = "" Then value = "/"
                ReadFolder(value)
                RaiseEvent Change(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property DirListCount() As Integer
            Get
                Return m_names.Length
            End Get
        End Property

        Public ReadOnly Property DirList(ByVal index As Integer) As String
            Get
                Return m_path & If(m_path.EndsWith("/"), "", "\") & m_names(index)
            End Get
        End Property

        Public Overrides Sub Refresh()
            ReadFolder(m_path)
            MyBase.Refresh()
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            If SelectedIndex = 0 Then
                Path = m_path.Substring(0, m_path.LastIndexOfAny("\/".ToCharArray()))
            ElseIf SelectedIndex > 0 Then
                Path = DirList(SelectedIndex - 1)
            End If
            MyBase.OnDoubleClick(e)
        End Sub

        ' Lists an entry for the parent folder, then the subfolders in name order.
        Private Sub ReadFolder(ByVal folder As String)
            Dim names As New List(Of String)
            For Each subfolder As System.IO.DirectoryInfo In New System.IO.DirectoryInfo(folder).GetDirectories()
                names.Add(subfolder.Name)
            Next
            names.Sort(StringComparer.OrdinalIgnoreCase)
            m_path = folder
            m_names = names.ToArray()
            Items.Clear()
            Items.Add("..")
            Items.AddRange(m_names)
        End Sub
    End Class

    Public Class FileListBox
        Inherits ListBox

        Private m_path As String
        Public Pattern As String = "*.*"

        ' Setting it lists the names of the files in the folder that match Pattern.
        Public Property Path() As String
            Get
                Return m_path
            End Get
            Set(ByVal value As String)
                Dim names As New List(Of String)
                For Each file As System.IO.FileInfo In New System.IO.DirectoryInfo(value).GetFiles(Pattern)
                    names.Add(file.Name)
                Next
                names.Sort(StringComparer.OrdinalIgnoreCase)
                m_path = value
                Items.Clear()
                Items.AddRange(names.ToArray())
            End Set
        End Property
    End Class

    Public Class DriveListBox
        Inherits ComboBox

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            Items.AddRange(Environment.GetLogicalDrives())
        End Sub

        Public ReadOnly Property Drive() As String
            Get
                Return Text
            End Get
        End Property
    End Class

    Public Module ListBoxItems
        Public Function GetItemString(ByVal list As ListBox, ByVal index As Integer) As String
            Return list.GetItemText(list.Items(index))
        End Function
    End Module

End Namespace
