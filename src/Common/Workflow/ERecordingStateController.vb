Option Strict Off
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common.TypeDefinition
Imports System.Data.SqlClient
Imports ERecordingModule.Common.Domain

Namespace Common.Workflow

    Public Class ERecordingStateController
        Private _manager As Utilities.Workflow.IWorkflowStepper

        Public Function Process(package As Interfaces.IRequestPackage) As Common.TypeDefinition.StepStatus
            ' This is set before the manager is built so that steps can reach this controller's
            ' callbacks and Messages through the package.
            package.StateController = Me
            ' Each call builds a new manager, so no stepper state carries over from an earlier
            ' Process call. The step definitions come from the package's current queue.
            _manager = New Utilities.Workflow.WorkflowManager(Of Interfaces.IRequestPackage)(package, New DataAccess.EntityProvider.WorkflowDefinitionRepository(package.QueueManager.CurrentQueue.Id))

            Return _manager.PerformStep()

        End Function

        ''' <summary>
        ''' Resets the package in the Document database Repository, and in the eRecording database.
        ''' </summary>
        ''' <param name="package">ePackage document from the eRecording database that is being reset.</param>
        ''' <returns>1 for eRecording database. Zero indicates an error. Document databsae returns the same indication.</returns>
        ''' <remarks>Recovers the features set from 31 October 2012  working copy of eRecording from eRecording databases and transfers that to eEntities.
        ''' I believe the original code can be found in this eRecording module working copy in this file REcordController.vb in its reset private funciton.</remarks>
        Public Function Reset(ByVal package As Interfaces.IRequestPackage) As Integer
            ' This makes the controller reachable from the package during the reset, as in
            ' Process.
            package.StateController = Me

            Dim result = DataAccess.Repository.Packages.ResetPackage(package)

            ' The Reset history record is written whatever ResetPackage returned, including zero.
            DataAccess.Repository.History.CreateHistoricalRecord(package, Common.TypeDefinition.StatusType.Reset)

            Return result
        End Function


        ''' <summary>
        ''' Messages build up across every Process and Reset call on this controller, and nothing
        ''' here clears them.
        ''' </summary>
        Private _messages As New List(Of String)

        Public ReadOnly Property Messages() As System.Collections.Generic.List(Of String)
            Get
                Return _messages
            End Get
        End Property


#Region "Events"

        Friend Sub RaiseCreateReceiptEvent(ByVal args As Workflow.Instances.ReceiptEventArgs)
            ' With no callback assigned, no receipt is requested and the calling step still goes
            ' on to complete.
            If CreateReceiptCallback IsNot Nothing Then
                Dim result As Boolean = CreateReceiptCallback.Invoke(args)
            End If
        End Sub

        Public Delegate Function CreateReceiptHandler(ByVal e As Workflow.Instances.ReceiptEventArgs) As Boolean

        Public Delegate Sub CloseTabHandler()

        ''' <summary>
        ''' Centralized target for all classes raising the event.
        ''' </summary>
        Friend Sub RaiseCloseTabEvent()
            ' The callback is optional. When none is assigned, raising the event does nothing.
            If CloseTabCallback IsNot Nothing Then CloseTabCallback.Invoke()

        End Sub

        Public Delegate Sub SendStatusChangeNotification(ByVal e As Utilities.Contracts.TypeEventArgs(Of Interfaces.IRequestPackage))

        Public CreateReceiptCallback As CreateReceiptHandler
        Public CloseTabCallback As CloseTabHandler
        Public SendStatusCallback As SendStatusChangeNotification

        Friend Sub RaiseSendStatus(ByVal e As Utilities.Contracts.TypeEventArgs(Of IRequestPackage))
            ' The callback is optional. When none is assigned, no status notification is sent.
            If SendStatusCallback IsNot Nothing Then SendStatusCallback.Invoke(e)

        End Sub

        ''' <summary>
        ''' Steps report failures here instead of throwing, so callers read Messages to learn why a
        ''' step returned Failed.
        ''' </summary>
        Friend Sub AddMessage(ByVal errorText As String)
            _messages.Add(errorText)
        End Sub

#End Region


    End Class


End Namespace
