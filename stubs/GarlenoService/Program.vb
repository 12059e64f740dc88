' Stand-in for the Garleno Online web service: starts GarlenoService and runs until stopped.
' Arguments: port [uploads folder] [packages folder]; the folders default to Uploads and
' Packages beside this program.
Imports System.IO

Module Program

    Sub Main(ByVal args() As String)
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim port As Integer = Integer.Parse(args(0))
        Dim uploads As String = If(args.Length > 1, args(1), Path.Combine(here, "Uploads"))
        Dim packages As String = If(args.Length > 2, args(2), Path.Combine(here, "Packages"))
        Dim service As New GarlenoService(port, uploads, packages)
        service.Start()
        Console.WriteLine("Garleno web service stand-in on http://127.0.0.1:{0}/, uploads in {1}, packages in {2}", port, uploads, packages)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module
