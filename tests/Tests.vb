' Runs the example against the stand-in, answering its questions on stdin.
Public Class Tests
    Private Shared Function Run(ParamArray answers As String()) As String
        Dim root = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName(), "rootä")
        System.IO.Directory.CreateDirectory(root & "/a")
        System.IO.Directory.CreateDirectory(root & "/b")
        Dim exe = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Example.exe")
        Dim info As New System.Diagnostics.ProcessStartInfo("mono", """" & exe & """ """ & root & """")
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        info.RedirectStandardOutput = True
        info.StandardOutputEncoding = System.Text.Encoding.UTF8
        Dim p = System.Diagnostics.Process.Start(info)
        Dim bytes = System.Text.Encoding.UTF8.GetBytes(String.Join(vbLf, answers).Replace("{root}", root) & vbLf)
        p.StandardInput.BaseStream.Write(bytes, 0, bytes.Length)
        p.StandardInput.Close()
        Dim output = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output.Replace(root, "{root}")
    End Function

    <Fact>
    Public Sub Choose()
        Assert.Equal("OK {root}/a" & vbLf & "OK {root}/b" & vbLf & "Cancel {root}/b" & vbLf, Run("a", "{root}/b", ""))
    End Sub

    <Fact>
    Public Sub Cancel()
        Assert.Equal("OK {root}/a" & vbLf & "Cancel {root}/a" & vbLf, Run("a", "nofolder"))
    End Sub
End Class
