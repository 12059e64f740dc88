Imports System.Windows.Forms

''' <summary>
''' The hex text of the terminal and the error report every job rests on.
''' </summary>
Public Class AppUtilitiesTests

    <Fact>
    Public Sub HexTextParsesWithOrWithoutPrefix()
        ' The text "01 0C" gives two bytes, 1 and 12, with the space separating them and 0C read
        ' as hex.
        Assert.Equal(New Byte() {1, 12}, AppUtilities.ParseHexString("01 0C"))
        ' Formatting {1, 255} with the flag set and parsing the result gives three bytes, so
        ' whatever the flag puts in front of 01 FF parses as one more zero byte.
        Assert.Equal(New Byte() {0, 1, 255}, AppUtilities.ParseHexString(UnitConverter.FormatHexBytes(New Byte() {1, 255}, True)))
    End Sub

    <Fact>
    Public Sub MessageIsLoggedAndShown()
        Dim shown As New List(Of String)
        ' The timer ticks on this thread's message loop, which keeps running while a dialog is
        ' shown. Each tick records and closes every open StandardMessageDialog, so LogMessage can
        ' return.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each dialog As StandardMessageDialog In Application.OpenForms.OfType(Of StandardMessageDialog).ToList
                                        shown.Add(dialog.Text & " | " & dialog.lblLocationText.Text)
                                        dialog.Close()
                                    Next
                                End Sub
        ' The GUID makes the text unique, so the log file check finds this run's entry and not
        ' earlier content.
        Dim message As String = "Reader message " & Guid.NewGuid.ToString
        closer.Start()
        AppUtilities.LogMessage(message, "99.1", True)
        closer.Stop()
        ' Exactly one dialog was shown: its title names the location, and its location label holds
        ' it.
        Assert.Equal({"Message from 99.1 | 99.1"}, shown)
        Assert.Contains("Location: 99.1" & vbCrLf & vbTab & message, IO.File.ReadAllText(AppUtilities.LogWriter.LogFileName))
    End Sub

End Class
