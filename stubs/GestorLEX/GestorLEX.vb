' Stand-in for GestorLEX, the program that the installer downloads and starts: a window titled GestorLEX.
Module GestorLEX
    Sub Main()
        Windows.Forms.Application.Run(New Windows.Forms.Form With {.Text = "GestorLEX"})
    End Sub
End Module
