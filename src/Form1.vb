''' <summary>
''' Installs or updates GestorLEX on load: it waits until no GestorLEX process runs, makes sure the
''' install folder exists, downloads the executable from the UpdateUrl setting, starts it and ends.
''' The desktop shortcut is made only when no executable existed beforehand.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Refresh()
        ' DoEvents keeps the form responsive while it polls for the running copy to close.
        While Process.GetProcessesByName("GestorLEX").Length <> 0
            Label_Stat.Text = "Esperando cerrar GestorLEX"
            Application.DoEvents()
        End While
        Dim installDir As String = "C:\GestorLEX"
        Try
            ' MkDir fails if the folder already exists, and that error is ignored.
            MkDir(installDir)
        Catch ex As Exception

        End Try

        Label_Stat.Text = "Creando Acceso"
        Label_Stat.Refresh()
        Dim exeName As String = "\GestorLEX.exe"
        If IO.File.Exists(installDir & exeName) Then
            IO.File.Delete(installDir & exeName)
        Else
            ' Crear acceso en Escritorio
            Try
                Dim WSH As Object
                WSH = CreateObject("WScript.Shell")
                Dim desktopPath As String = WSH.SpecialFolders.Item("Desktop")
                Dim oShellLink = WSH.CreateShortcut(desktopPath & "\GestorLEX.lnk")
                oShellLink.IconLocation = "C:\GestorLEX\GestorLEX.exe, 0"
                oShellLink.TargetPath = "C:\GestorLEX\GestorLEX.exe"
                oShellLink.Arguments = ""
                oShellLink.WindowStyle = 1
                oShellLink.Description = "GestorLEX"
                oShellLink.Save()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

        Try
            Label_Stat.Text = "Descargando"
            Label_Stat.Refresh()
            ' On any download failure the message is shown and End stops before launching.
            My.Computer.Network.DownloadFile(Configuration.ConfigurationManager.AppSettings("UpdateUrl"), installDir & exeName)
        Catch ex As Exception
            MsgBox(ex.Message)
            End
        End Try

        Label_Stat.Text = "Ok"
        Label_Stat.Refresh()

        ' The End right after this exits the updater at once.
        Process.Start(installDir & exeName)
        End

    End Sub
End Class
