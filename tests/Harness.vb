'测试辅助: 书站替身, 消息框应答, 触发事件
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
Module Harness
    Dim Started As Boolean
    '启动书站替身, 代理指向它 (只一次)
    Sub UseSite()
        ' Started makes the site and the proxy get set up only once in the process, whichever test
        ' calls first.
        If Started Then Return
        ' Binding to port 0 lets the system pick a free port, which is read and then released so
        ' HttpListener can take it.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        BookSite.Start(port)
        ' Requests that use WebRequest's default proxy, WebClient's included, then reach the stub
        ' whatever host they name, such as c0.pp.cn.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", port)
        Started = True
    End Sub
    '运行 act, 其间定时器以 answer 回答每个消息框; 返回各框文字
    Function Boxes(ByVal act As Action, Optional ByVal answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim texts As New List(Of String), seen As New List(Of Object)
        ' A Windows Forms timer ticks only while a message loop runs, such as a modal dialog's own
        ' loop or the DoEvents calls in MySleep.
        Dim t As New Timer With {.Interval = 20}
        AddHandler t.Tick, Sub()
                               For Each box In Application.OpenForms.OfType(Of Windows.Forms.Form).Where(Function(x) x.Modal And Not seen.Contains(x)).ToList()
                                   seen.Add(box)
                                   ' Every modal form handled here must have a private msgbox_text
                                   ' field; setting DialogResult closes it, and seen keeps a form
                                   ' that is still closing from being counted twice.
                                   texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                   box.DialogResult = answer
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Dispose()
        End Try
        Return texts
    End Function
    '经控件的 OnXxx 触发事件, 走程序自己的 Handles
    Sub Raise(ByVal target, ByVal name, ByVal e)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub
End Module
