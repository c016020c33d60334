''' <summary>
''' Opens the program's window the way the program does: Form1's default instance, loaded with the
''' given command-line argument (none when Nothing).
''' </summary>
Module Programma

    Friend Function Avvia(ByVal argomento As String) As Form1
        Dim argomenti = If(argomento Is Nothing, New String() {}, New String() {argomento})

        Global.Firmware_Loader.My.MyProject.Forms.Form1 = Nothing
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine",
            Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(
            Global.Firmware_Loader.My.MyProject.Application, Array.AsReadOnly(argomenti))
        Finestra.Show()
        Return Finestra
    End Function

    ' Form1's default instance, as Form1.vb and the modules reach it
    Friend ReadOnly Property Finestra As Form1
        Get
            Return Global.Firmware_Loader.My.MyProject.Forms.Form1
        End Get
    End Property

End Module
