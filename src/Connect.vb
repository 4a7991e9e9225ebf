Imports System.Runtime.InteropServices
Imports Extensibility
Imports Microsoft.Office.Core

''' <summary>
''' The add-in class that Excel creates. It keeps Excel's Application for the forms and offers
''' Form1, Form2 and Form7 from a temporary command bar.
''' </summary>
<ComVisible(True), Guid("B756B4FC-FCB1-4C0D-8F0F-5DE59B75C70E"), ProgId("MyAddin7.Connect")>
Public Class Connect
    Implements IDTExtensibility2

    ''' <summary>
    ''' Set in OnConnection, which runs before OnStartupComplete reads it to build the bar;
    ''' OnDisconnection leaves it set.
    ''' </summary>
    Public Shared applicationObject As Microsoft.Office.Interop.Excel.Application
    Private bar As CommandBar
    ''' <summary>
    ''' WithEvents lets the Handles clauses below catch each button's Click, and assigning these
    ''' fields is what wires the handlers, so they must keep the buttons.
    ''' </summary>
    Private WithEvents letterButton, surveyButton, splitButton As CommandBarButton

    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As ext_ConnectMode, ByVal addInInst As Object, ByRef custom As Array) Implements IDTExtensibility2.OnConnection
        applicationObject = application
    End Sub

    Public Sub OnStartupComplete(ByRef custom As Array) Implements IDTExtensibility2.OnStartupComplete
        ' The bar is named MyAddin7, placed at the top and, by the last argument True, made
        ' temporary; the False makes it not a menu bar.
        bar = applicationObject.CommandBars.Add("MyAddin7", MsoBarPosition.msoBarTop, False, True)
        letterButton = AddButton("函件生成")
        surveyButton = AddButton("调查表")
        splitButton = AddButton("EXCEL分表")
        bar.Visible = True
    End Sub

    Private Function AddButton(ByVal caption As String) As CommandBarButton
        ' Each call appends one button to bar, so bar must already exist, and the buttons appear
        ' in the order of the calls.
        AddButton = bar.Controls.Add(MsoControlType.msoControlButton)
        AddButton.Caption = caption
    End Function

    Private Sub letterButton_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles letterButton.Click
        ' Each click makes a new modeless form, so several copies can be open at once; the two
        ' handlers below do the same.
        Dim form As New Form1()
        form.Show()
    End Sub

    Private Sub surveyButton_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles surveyButton.Click
        Dim form As New Form2()
        form.Show()
    End Sub

    Private Sub splitButton_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles splitButton.Click
        Dim form As New Form7()
        form.Show()
    End Sub

    Public Sub OnDisconnection(ByVal RemoveMode As ext_DisconnectMode, ByRef custom As Array) Implements IDTExtensibility2.OnDisconnection
        ' Covers a disconnection before OnStartupComplete made the bar; clearing bar makes a
        ' second disconnection do nothing.
        If bar IsNot Nothing Then bar.Delete()
        bar = Nothing
    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As Array) Implements IDTExtensibility2.OnAddInsUpdate
    End Sub

    Public Sub OnBeginShutdown(ByRef custom As Array) Implements IDTExtensibility2.OnBeginShutdown
    End Sub
End Class
