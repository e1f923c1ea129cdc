' Drives one request package through its queue's workflow and relays events from workflow steps
' back to the host. Process and Reset first store this controller on the package, because steps
' reach it through package.StateController to raise receipt, close-tab and status callbacks and to
' add messages. The host wires the three public delegate fields, and any left Nothing is skipped
' when raised. Messages collects step error texts across every call on this instance.
Imports Utilities.Workflow
Imports ERecordingModule.Workflow
Imports ERecordingModule.TypeDefinition
Imports ERecordingModule.DataAccess
Imports Utilities.Contracts

Public Class ERecordingStateController

#Region "Public Fields"


    Public CreateReceiptCallback As CreateReceiptHandler
    Public CloseTabCallback As CloseTabHandler
    Public SendStatusCallback As SendStatusChangeNotification


    Private _messages As New List(Of String)
    Private _manager As IWorkflowStepper


#End Region 'Public Fields

#Region "Public Methods"

    Public Function Process(package As IRequestPackage) As TypeDefinition.StepStatus
        package.StateController = Me
        ' A new manager is built on each call, with a workflow definition loaded for the id of the
        ' package's current queue, so the step taken follows that queue's definition.
        _manager = New WorkflowManager(Of IRequestPackage)(package, New DataAccess.Entity.WorkflowDefinitionRepository(package.QueueManager.CurrentQueue.Id))
        Return _manager.PerformStep()
    End Function
    Public Function Reset(package As IRequestPackage) As Integer
        package.StateController = Me
        ' If ResetPackage throws, no Reset history record is written; otherwise the history is
        ' written before its integer result is returned.
        Dim result As Integer = Repository.Packages.ResetPackage(package)
        Repository.History.CreateHistoricalRecord(package, StatusType.Reset)
        Return result
    End Function

    Public ReadOnly Property Messages As List(Of String)
        Get
            Return _messages
        End Get
    End Property

    Public Delegate Function CreateReceiptHandler(e As ReceiptEventArgs) As Boolean
    Public Delegate Sub CloseTabHandler()
    Public Delegate Sub SendStatusChangeNotification(e As Utilities.Contracts.TypeEventArgs(Of IRequestPackage))

#End Region 'Public Methods

#Region "Friend Methods"

    Friend Sub RaiseCreateReceiptEvent(args As ReceiptEventArgs)
        If CreateReceiptCallback IsNot Nothing Then
            ' The Boolean returned by the handler is discarded, so a handler that reports failure
            ' does not change the step's status.
            CreateReceiptCallback(args)
        End If
    End Sub

    Friend Sub RaiseCloseTabEvent()
        If CloseTabCallback IsNot Nothing Then
            CloseTabCallback()
        End If
    End Sub
    Friend Sub RaiseSendStatus(e As TypeEventArgs(Of IRequestPackage))
        If SendStatusCallback IsNot Nothing Then
            SendStatusCallback(e)
        End If
    End Sub
    Friend Sub AddMessage(errorText As String)
        _messages.Add(errorText)
    End Sub

#End Region 'Friend Methods

End Class
