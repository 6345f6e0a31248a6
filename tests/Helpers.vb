Imports System.IO
Imports System.Reflection

' The tests share the program's shared fields, the working directory and the C: folder.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Helpers
    Public ReadOnly Output As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' A new main window, shown so that its Load has run, started in the output folder, where
    ''' formats.ini and C: are found.
    ''' </summary>
    Public Function NewMain() As bitratewriter
        Directory.SetCurrentDirectory(Output)
        Directory.CreateDirectory("C:")
        Dim main As New bitratewriter
        main.Show()
        Return main
    End Function

    ''' <summary>
    ''' A folder of albums: Artist\Album One at 128, Artist\Album Two [128] at 192, Mixed at 128
    ''' and 192 (one .MP3), VBR Album, and Scans without MP3s.
    ''' </summary>
    Public Function MakeMusic() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Put(root, "Artist/Album One", "128.mp3", "01.mp3")
        Put(root, "Artist/Album Two [128]", "192.mp3", "01.mp3")
        Put(root, "Mixed", "128.mp3", "a.mp3")
        Put(root, "Mixed", "192.mp3", "b.MP3")
        Put(root, "VBR Album", "vbr.mp3", "01.mp3")
        Directory.CreateDirectory(Path.Combine(root, "Scans"))
        Return root
    End Function

    Public Sub Put(ByVal root As String, ByVal folder As String, ByVal data As String, ByVal name As String)
        Directory.CreateDirectory(Path.Combine(root, folder))
        File.Copy(Path.Combine(Output, "data", data), Path.Combine(root, folder, name))
    End Sub

    ''' <summary>Runs a job while a folder stands where its file is written.</summary>
    Public Sub Blocked(ByVal file As String, ByVal job As Action)
        System.IO.File.Delete(file)
        Directory.CreateDirectory(file)
        Try
            job()
        Finally
            Directory.Delete(file)
        End Try
    End Sub

    ''' <summary>Every folder below root, relative to it, in name order.</summary>
    Public Function Folders(ByVal root As String) As String()
        Return Directory.GetDirectories(root, "*", SearchOption.AllDirectories).Select(Function(d) d.Substring(root.Length + 1)).OrderBy(Function(d) d, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>Calls a handler of the form, as its menu item does once it is enabled.</summary>
    Public Sub CallHandler(ByVal form As Form, ByVal name As String)
        form.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, New Object() {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>Clicks a button of the form once the running handler has returned.</summary>
    Public Sub Click(ByVal form As Form, ByVal button As String)
        form.BeginInvoke(New MethodInvoker(AddressOf CType(form.Controls(button), Button).PerformClick))
    End Sub
End Module

''' <summary>
''' Answers the modal windows that a job opens, from a timer that ticks in the job's own modal
''' loops: each message box is noted as "caption: text" and its Yes or OK button clicked; any
''' other modal window, once it is the only one open, is handed to onDialog until that returns
''' True.
''' </summary>
Public Class Answerer
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly onDialog As Func(Of Form, Boolean)
    Private ReadOnly answered As New List(Of Form)
    Private WithEvents timer As New Timer With {.Interval = 50}
    Private ticks As Integer

    Public Sub New(Optional ByVal onDialog As Func(Of Form, Boolean) = Nothing)
        Me.onDialog = onDialog
        timer.Start()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        Dim open As Form() = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not answered.Contains(f)).ToArray()
        ticks += 1
        For Each f As Form In open
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                answered.Add(f)
                Messages.Add(f.Text & ": " & CStr(text.GetValue(f)))
                Dim yes As Control = f.Controls.Cast(Of Control)().First(Function(c) c.Text = "Yes" OrElse c.Text = "OK")
                f.BeginInvoke(New MethodInvoker(AddressOf CType(yes, Button).PerformClick))
            ElseIf open.Length = 1 AndAlso onDialog IsNot Nothing AndAlso onDialog(f) Then
                answered.Add(f)
            ElseIf ticks > 1200 Then
                ' A job that hangs for a minute fails its test instead of stalling the run.
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
