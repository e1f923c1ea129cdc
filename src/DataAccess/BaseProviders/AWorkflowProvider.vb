Option Explicit On
Option Strict Off

Imports ERecordingModule.BaseProviders.Common
Imports System.Collections.Generic
Imports ERecordingModule.Common.Interfaces
Imports Utilities.Workflow

Namespace DataAccess.BaseProviders
''' <summary>
''' InitializeQueueManagerForPackage has two overloads. One works from workflow statuses, and the
''' other works from tasks read through the supplied IWorkflowTaskRepository. Queue ids are Integer
''' throughout, but GetUsersAllowedAccessToQueue takes Integer?, so Nothing is a legal queue id
''' there. FindQueue and GetAllQueues return IWorkflowTask values.
''' </summary>
Public MustInherit Class AWorkflowProvider

    ''' <summary>
    ''' Retrieve the workflow statuses that are to be used in the request package process.  Then set the current status for the package
    ''' and the current queue to the queue number for the current status id.
    ''' </summary>
    ''' <param name="request"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub InitializeQueueManagerForPackage(ByVal request As IRequestPackage)
    ''' <summary>
    ''' Retrieve the workflow queues that are to be used in the request package process.  Then set the current task and default tasks for the package
    ''' and the current queue to the queue number for the current task id.
    ''' </summary>
    ''' <param name="request"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub InitializeQueueManagerForPackage(ByVal request As IRequestPackage, ByVal repository As IWorkflowTaskRepository)

    ''' <summary>
    ''' Return a queue with the corresponding id
    ''' </summary>
    ''' <param name="queueId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function FindQueue(ByVal queueId As Integer) As IWorkflowTask
    ''' <summary>
    ''' Get all queues by queue type.
    ''' </summary>
    ''' <returns>List of queues</returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetAllQueues(ByVal taskType As WorkflowTaskType) As List(Of IWorkflowTask)

    ''' <summary>
    ''' Test if a user is authorized for a queue (default checks if user is in assigned group) If the user does not have the required permission TO do something with the selected package, that user will not have access to the queue.
    ''' </summary>
    ''' <param name="queueId"></param>
    ''' <param name="userId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function IsUserAuthorizedForQueue(ByVal queueId As Integer, ByVal userId As Integer) As Boolean

    ''' <summary>
    ''' Get the first default queue that the specified user is authorized to access. Will fall to the Pending Review queue if
    ''' the user has no default queues assigned.
    ''' </summary>
    ''' <param name="user"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function UsersDefaultQueue(ByVal user As IUser) As IWorkflowTask

    ''' <summary>
    ''' Return the queue that this user is authorized to view.
    ''' </summary>
    ''' <param name="user"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetUsersQueues(ByVal user As IUser) As List(Of IWorkflowTask)

    ''' <summary>
    ''' Return the list of users allowed access to a queue.
    ''' </summary>
    ''' <param name="currentQueueId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetUsersAllowedAccessToQueue(currentQueueId As Integer?) As List(Of Integer)
End Class
End Namespace
