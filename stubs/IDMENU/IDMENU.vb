' Stand-in for the main menu that starts the programs (a host program, not rebuilt here). It only
' records what the main menu records before it starts a program: the program id and that
' program's connection string, in the user's settings.
Module IDMENU
    Function Main(ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: IDMENU.exe <APID> <connection string>")
            Return 1
        End If
        SaveSetting("SYS", "ID", "APID", args(0))
        SaveSetting("ID_KIT", "ADOCntStr", args(0), args(1))
        Return 0
    End Function
End Module
