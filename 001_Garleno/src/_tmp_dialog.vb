' TEMPORARY (obdcore branch only): stands for StandardMessageDialog until the Infragistics stand-in is merged; removed then.
Friend Class StandardMessageDialog
    Friend Shared Sub ShowMessage(ByVal _Message As String, ByVal _Location As String, Optional ByVal _Form As Form = Nothing)
        Console.WriteLine("DIALOG " & _Location & ": " & _Message)
    End Sub
    Friend Shared Sub ShowException(ByVal _Ex As Exception, ByVal _Location As String, Optional ByVal _Form As Form = Nothing)
        Console.WriteLine("DIALOG " & _Location & ": " & _Ex.ToString)
    End Sub
End Class
