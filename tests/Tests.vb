' Runs the example against the stand-in, answering its questions on stdin.
Public Class Tests
    ''' <summary>
    ''' Runs Example.exe under mono with a temporary root holding folders a and b, sending each
    ''' answer as one stdin line.
    ''' </summary>
    Private Shared Function Run(ParamArray answers As String()) As String
        Dim root = Path.Combine(Path.GetTempPath(), "rootä")
        Directory.CreateDirectory(root & "/a")
        Directory.CreateDirectory(root & "/b")
        Dim info As New Diagnostics.ProcessStartInfo("mono", """" & AppDomain.CurrentDomain.BaseDirectory & "/Example.exe"" """ & root & """")
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        info.RedirectStandardOutput = True
        ' UTF-8 decoding keeps the "ä" in the root intact, so the later Replace(root, "{root}")
        ' still matches.
        info.StandardOutputEncoding = Text.Encoding.UTF8
        Dim p = Diagnostics.Process.Start(info)
        Dim bytes = Text.Encoding.UTF8.GetBytes(String.Join(vbLf, answers).Replace("{root}", root) & vbLf)
        p.StandardInput.BaseStream.Write(bytes, 0, bytes.Length)
        p.StandardInput.Close()
        ' Masking the root and turning line feeds into spaces gives one comparable string, so "OK
        ' /tmp/rootä/a" plus a line feed becomes "OK {root}/a ".
        Return p.StandardOutput.ReadToEnd().Replace(root, "{root}").Replace(vbLf, " ")
    End Function

    <Fact>
    Public Sub Choose()
        ' The empty third answer ends the loop, and Cancel still reports the last chosen path.
        Assert.Equal("OK {root}/a OK {root}/b Cancel {root}/b ", Run("a", "{root}/b", ""))
    End Sub

    <Fact>
    Public Sub Cancel()
        ' After "nofolder", the output shows Cancel with {root}/a, the earlier selection.
        Assert.Equal("OK {root}/a Cancel {root}/a ", Run("a", "nofolder"))
    End Sub
End Class
