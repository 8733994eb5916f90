Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Refresh()
        While Process.GetProcessesByName("GestorLEX").Length <> 0
            Label_Stat.Text = "Esperando cerrar GestorLEX"
            Application.DoEvents()
        End While
        Dim dirtis As String = "C:\GestorLEX"
        Try
            MkDir(dirtis)
        Catch ex As Exception

        End Try

        Label_Stat.Text = "Creando Acceso"
        Label_Stat.Refresh()
        Dim questi As String = "\GestorLEX.exe"
        If IO.File.Exists(dirtis & questi) Then
            IO.File.Delete(dirtis & questi)
        Else
            ' Crear acceso en Escritorio'
            Try
                Dim WSH As Object
                WSH = CreateObject("WScript.Shell")
                Dim MydirPath As String = WSH.SpecialFolders.Item("Desktop")
                Dim oShellLink = WSH.CreateShortcut(MydirPath & "\GestorLEX.lnk")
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
            My.Computer.Network.DownloadFile(Configuration.ConfigurationManager.AppSettings("UpdateUrl"), dirtis & questi)
        Catch ex As Exception
            MsgBox(ex.Message)
            End
        End Try

        Label_Stat.Text = "Ok"
        Label_Stat.Refresh()

        Process.Start(dirtis & questi)
        End

    End Sub
End Class
