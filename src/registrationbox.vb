Public Class registrationbox

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' A pair that key_ok accepts is stored where check_registration reads it at start. A wrong
    ''' pair stores nothing and leaves the dialog open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim rk As Microsoft.Win32.RegistryKey

        If bitratewriter.DefInstance.key_ok(regname_text.Text, regkey_text.Text) Then
            rk = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\AlbumBitrateChecker")
            rk.SetValue("regname", regname_text.Text)
            rk.SetValue("regkey", regkey_text.Text)
            rk.Close()
            MessageBox.Show(Me, "Thank you for registering." & vbCrLf & "Start the program again to use the write items.", "Registration")
            Me.Close()
        Else
            MessageBox.Show(Me, "The registration key is not valid.", "Registration")
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
