'My.Resources 的强类型访问 (dotnet build 不生成, 手写)
Namespace My.Resources
    Friend Module Resources
        Dim Res As New System.Resources.ResourceManager("读书搜.Resources", GetType(Resources).Assembly)
        Friend ReadOnly Property Download_Url As String = Res.GetString("Download_Url") '下载地址
    End Module
End Namespace
