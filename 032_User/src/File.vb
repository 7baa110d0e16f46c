''' <summary>
''' Reads and writes text files in a LoginSetting folder beside the executable, using GB2312 for
''' both directions. Write and Read each call the private Create first. Create makes the folder and
''' an empty file if they are missing, so Read on a new name gives that file's empty content instead
''' of failing.
''' </summary>
Friend Class File
    '检查文件路径
    Private Shared Path As String = Application.StartupPath & "\LoginSetting\"
    '编码
    Private Shared Encode As Text.Encoding = Text.Encoding.GetEncoding("gb2312") '可以更改格式
    '创建文件
    Private Shared Sub Create(ByVal FileName As String)
        Dim Str As String = Path & FileName
        If Not IO.Directory.Exists(Path) Then
            IO.Directory.CreateDirectory(Path)
        End If

        If Not IO.File.Exists(Str) Then
            IO.File.Create(Path & FileName).Close()
        End If
    End Sub
    '写入
    Public Shared Sub Write(ByVal FileName As String, ByVal Value As String)
        Dim Str As String = Path & FileName
        Create(FileName)
        IO.File.WriteAllText(Str, Value, Encode)
    End Sub
    '读取
    Public Shared Function Read(ByVal FileName As String) As String
        Dim Str As String = Path & FileName
        Create(FileName)
        Dim s As String = IO.File.ReadAllText(Str, Encode)
        Return s
    End Function
End Class
