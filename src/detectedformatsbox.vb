Public Class detectedformatsbox

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the formats that read_ini read from formats.ini; they are changed there.
    ''' </summary>
    Private Sub detectedformatsbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        For i = 1 To bitratewriter.nrofdetectformats
            formats.Items.Add(bitratewriter.detectformat(i))
        Next i
    End Sub
End Class
