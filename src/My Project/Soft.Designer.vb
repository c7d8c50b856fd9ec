'My.Resources.Soft 的强类型访问 (dotnet build 不生成, 手写)
Namespace My.Resources
    Friend Module Soft
        Dim Res As New System.Resources.ResourceManager("读书搜.Soft", GetType(Soft).Assembly)
        Friend ReadOnly Property Tj_Main As String = Res.GetString("Tj_Main") '推荐页
        Friend ReadOnly Property Txt_Update As String = Res.GetString("Txt_Update") '更新开关
        Friend ReadOnly Property Txt_Version As String = Res.GetString("Txt_Version") '最新版本
        Friend ReadOnly Property Txt_Expire As String = Res.GetString("Txt_Expire") '过期提示
        Friend ReadOnly Property Exe_Update As String = Res.GetString("Exe_Update") '最新EXE
        Friend ReadOnly Property Txt_Notice As String = Res.GetString("Txt_Notice") '公告
    End Module
End Namespace
