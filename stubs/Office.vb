' Stand-in for Office's command bars (Microsoft.Office.Core) and the add-in interface (Extensibility),
' which can't be had here: only what Connect and the host call.
Namespace Microsoft.Office.Core

    Public Enum MsoBarPosition
        msoBarTop = 1
    End Enum

    Public Enum MsoControlType
        msoControlButton = 1
    End Enum

    Public Class CommandBars
        Friend ReadOnly List As New List(Of CommandBar)

        Public Function Add(Optional Name As Object = Nothing, Optional Position As Object = Nothing, Optional MenuBar As Object = Nothing, Optional Temporary As Object = Nothing) As CommandBar
            ' Name, Position, MenuBar and Temporary are ignored, as is Type in Controls.Add below;
            ' Excel names and places the bar and adds the control type asked for.
            Add = New CommandBar(Me)
            List.Add(Add)
        End Function
    End Class

    Public Class CommandBar
        Private ReadOnly bars As CommandBars
        Public ReadOnly Property Controls As New CommandBarControls()
        Public Property Visible As Boolean

        Friend Sub New(bars As CommandBars)
            Me.bars = bars
        End Sub

        Public Sub Delete()
            bars.List.Remove(Me)
        End Sub
    End Class

    Public Class CommandBarControls
        Friend ReadOnly List As New List(Of CommandBarButton)

        Public Function Add(Optional Type As Object = Nothing) As CommandBarButton
            Add = New CommandBarButton()
            List.Add(Add)
        End Function
    End Class

    Public Class CommandBarButton
        Public Property Caption As String
        Public Event Click(Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        ''' <summary>Runs the button as a click on it does.</summary>
        Public Sub Execute()
            RaiseEvent Click(Me, False)
        End Sub
    End Class
End Namespace

Namespace Extensibility

    Public Enum ext_ConnectMode
        ext_cm_Startup = 1
    End Enum

    Public Enum ext_DisconnectMode
        ext_dm_HostShutdown = 0
    End Enum

    Public Interface IDTExtensibility2
        Sub OnConnection(Application As Object, ConnectMode As ext_ConnectMode, AddInInst As Object, ByRef custom As Array)
        Sub OnDisconnection(RemoveMode As ext_DisconnectMode, ByRef custom As Array)
        Sub OnAddInsUpdate(ByRef custom As Array)
        Sub OnStartupComplete(ByRef custom As Array)
        Sub OnBeginShutdown(ByRef custom As Array)
    End Interface
End Namespace
