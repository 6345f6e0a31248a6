''' <summary>
''' Shows a fixed description of the program's actions in a text control and closes when its button
''' is clicked. The constructor builds the controls through the designer code, then the Load handler
''' composes the text and places it in about_text, so the text is filled in just before the form
''' first appears.
''' </summary>
Public Class aboutbox

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run here so that about_text and Button1 exist before the Load
    ''' handler uses them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


    ''' <summary>
    ''' Closing the form ends the dialog; nothing else is kept or returned.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the whole text line by line, ending each line with Chr(13) &amp; Chr(10), a carriage
    ''' return and line feed, so a multiline text control shows separate lines.
    ''' </summary>
    Private Sub aboutbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The string starts as Nothing; the & operator treats Nothing as an empty string, so the
        ' first append gives just the heading and its line break.
        Dim aboutstring As String
        aboutstring = aboutstring & "Album Bitrate Checker" & Chr(13) & Chr(10)
        ' A line holding only the line break leaves a blank line between the sections.
        aboutstring = aboutstring & Chr(13) & Chr(10)
        aboutstring = aboutstring & "The Album Bitrate Checker scans all folders inside the selected" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "startfolder for mp3 files, and writes - or only shows - the bitrate" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "in the album name. The following actions are available:" & Chr(13) & Chr(10)
        aboutstring = aboutstring & Chr(13) & Chr(10)
        aboutstring = aboutstring & " - Check bitrates" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "Scans the bitrates of all albums in the selected folder and shows" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "them in a list. This wil NOT rename any folders. The list can be" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "saved as .txt file." & Chr(13) & Chr(10)
        aboutstring = aboutstring & Chr(13) & Chr(10)
        aboutstring = aboutstring & " - Write all albums" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "Removes any existing bitrate formats from the album/folder names" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "and adds the bitrate of the mp3 files inside. When a album contains" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "files at different bitrates the lowest and highest bitrate are shown." & Chr(13) & Chr(10)
        aboutstring = aboutstring & Chr(13) & Chr(10)
        aboutstring = aboutstring & " - Write new albums only" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "Does not remove any existing bitrates, only adds bitrates to the" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "folders that do not have bitrate information yet." & Chr(13) & Chr(10)
        aboutstring = aboutstring & Chr(13) & Chr(10)
        aboutstring = aboutstring & " - Remove all bitrates" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "Cleans the album/folder names from all known bitrate information." & Chr(13) & Chr(10)
        aboutstring = aboutstring & Chr(13) & Chr(10)
        aboutstring = aboutstring & "Using the 'File - Save album list' option you can save a list of" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "all abums in the selected folder or drive." & Chr(13) & Chr(10)
        aboutstring = aboutstring & Chr(13) & Chr(10)
        aboutstring = aboutstring & "To add other formats to be recognised, or change the current" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "writing format of the bitrate in the album name, you can modify" & Chr(13) & Chr(10)
        aboutstring = aboutstring & "the 'formats.ini' file." & Chr(13) & Chr(10)
        aboutstring = aboutstring & Chr(13) & Chr(10)
        aboutstring = aboutstring & "The Album Bitrate Checker (c) 2003 J. Doe." & Chr(13) & Chr(10)
        aboutstring = aboutstring & "contact@mail.example" & Chr(13) & Chr(10)
        ' The finished text is assigned once, after all the lines are joined.
        Me.about_text.Text = aboutstring
    End Sub
End Class
