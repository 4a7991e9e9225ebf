''' <summary>The start: Connect's command bar opens each form, and goes when the add-in is unloaded.</summary>
Public Class ConnectTests

    <Fact>
    Public Sub CommandBarOpensEachForm()
        Dim session As New Session()
        Dim bar = session.App.CommandBars.List.Single()
        Assert.True(bar.Visible)
        Assert.Equal({"函件生成", "调查表", "EXCEL分表"}, bar.Controls.List.Select(Function(b) b.Caption))
        Assert.IsType(Of MyAddin7.Form1)(session.Open("函件生成"))
        Assert.IsType(Of MyAddin7.Form2)(session.Open("调查表"))
        Assert.IsType(Of MyAddin7.Form7)(session.Open("EXCEL分表"))
        Assert.Same(session.App, MyAddin7.Connect.applicationObject)
        session.Dispose()
        Assert.Empty(session.App.CommandBars.List)
    End Sub
End Class
