Imports Extensibility
Imports Excel = Microsoft.Office.Interop.Excel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The add-in started on a stand-in Excel as the host starts it, and its forms worked as a
''' user works them.</summary>
Public Class Session
    Implements IDisposable

    Public ReadOnly App As New Excel.Application()
    Private ReadOnly addIn As New MyAddin7.Connect()
    Private custom As Array = New Object() {}

    Public Sub New()
        addIn.OnConnection(App, ext_ConnectMode.ext_cm_Startup, Nothing, custom)
        addIn.OnStartupComplete(custom)
    End Sub

    ''' <summary>Clicks the add-in's button of that caption and gives the form it opened.</summary>
    Public Function Open(caption As String) As Form
        App.CommandBars.List.Single().Controls.List.Single(Function(b) b.Caption = caption).Execute()
        Return Application.OpenForms(Application.OpenForms.Count - 1)
    End Function

    Public Shared Sub Fill(form As Form, box As String, text As String)
        form.Controls(box).Text = text
    End Sub

    Public Shared Sub Click(form As Form, button As String)
        DirectCast(form.Controls(button), Button).PerformClick()
    End Sub

    ''' <summary>Types rows into a sheet from row 5 as the host's grid writes them.</summary>
    Public Shared Sub Type(sheet As Excel.Worksheet, ParamArray rows As Object()())
        For r = 0 To rows.Length - 1
            For c = 0 To rows(r).Length - 1
                If rows(r)(c) IsNot Nothing Then sheet.Cells(r + 5, c + 1) = rows(r)(c)
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
        addIn.OnBeginShutdown(custom)
        addIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)
    End Sub
End Class
