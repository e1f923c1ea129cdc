' Holds one recording request package: the receiving, requesting and submitting parties, the
' package and its documents, a status with its errors, the source XML, and queue and fee details.
' AddDocumentRejection records errors in Status. Validate later either clears the rejection
' errors, when every document is approved, or reports all errors as messages. The QueueManager
' setter subscribes UpdateQueueId to the manager's MoveToNextQueueCompleted event, so
' CurrentQueueId follows each completed queue move. Dispose releases the package, clears the XML,
' detaches the manager and forces a garbage collection.
Imports System.ComponentModel
Imports ERecordingModule.TypeDefinition

Namespace Domain
    Partial Public Class ERequestPackage
        Inherits ERecordingModule.Domain.AEntityBase
        Implements IRequestPackage, System.IDisposable, System.ComponentModel.INotifyPropertyChanged

#Region "Fields"

        Private _receivingParty As Domain.IReceivingParty
        Private _requestingParty As Domain.IRequestingParty
        Private _submittingParty As Domain.ISubmittingParty
        Private _versionIdentifier As String = String.Empty
        Private _package As Domain.IPackage
        ''' <summary>
        ''' Set only through the constructors, because DateTimeOf has no setter.
        ''' </summary>
        Private _dateTimeOf As Nullable(Of Date)
        Private _internalAcctId As Integer = 0
        Private _status As Domain.IStatus
        Private _originalXml As String = String.Empty
        Private _isRehydrated As Boolean = False
        Private _ePackageId As Integer = 0
        Private _xmlFileName As String = String.Empty
        Private _xmlRelativePath As String = String.Empty
        Private _packageNumber As String = String.Empty
        Private _submitterName As String = String.Empty

        ''' <summary>
        ''' Holds the manager whose MoveToNextQueueCompleted event this package is subscribed to; it
        ''' changes only through the QueueManager setter, so the subscription moves with it.
        ''' </summary>
        Private _queueManager As IQueueManager = Nothing
        ''' <summary>
        ''' Written by UpdateQueueId when the manager reports a move; stays Nothing until the first
        ''' such event that carries a current queue.
        ''' </summary>
        Private _currentQueueId As Integer? = Nothing
        Private _documentCount As Integer? = Nothing
        Private _hasAnnotations As Boolean = False
        Private _hasPriorRejection As Boolean = False
        Private _comments As String = String.Empty
        ''' <summary>
        ''' Nothing means no maximum was given; FeesMessage then shows N/A.
        ''' </summary>
        Private _maxPayment As Decimal? = Nothing
#End Region

#Region "Property"


        Public Property ePackageId() As Integer Implements Domain.IRequestPackage.ePackageId
            Get
                Return Me._ePackageId
            End Get
            Set(value As Integer)
                Me._ePackageId = value
            End Set
        End Property

        Public Property QueueDateTime() As Date? Implements Domain.IRequestPackage.QueueDateTime
            Get
                Return Me._queueDateTime
            End Get
            Set(value As Date?)
                Me._queueDateTime = value
            End Set
        End Property

        Public Property ReceivingParty() As Domain.IReceivingParty Implements Domain.IRequestPackage.ReceivingParty
            Get
                Return Me._receivingParty
            End Get
            Set(value As Domain.IReceivingParty)
                Me._receivingParty = value
            End Set
        End Property

        Public Property RequestingParty() As Domain.IRequestingParty Implements Domain.IRequestPackage.RequestingParty
            Get
                Return Me._requestingParty
            End Get
            Set(value As Domain.IRequestingParty)
                Me._requestingParty = value
            End Set
        End Property

        Public Property SubmittingParty() As Domain.ISubmittingParty Implements Domain.IRequestPackage.SubmittingParty
            Get
                Return Me._submittingParty
            End Get
            Set(value As Domain.ISubmittingParty)
                Me._submittingParty = value
            End Set
        End Property

        Public Property VersionIdentifier() As String Implements Domain.IRequestPackage.VersionIdentifier
            Get
                Return Me._versionIdentifier
            End Get
            Set(value As String)
                Me._versionIdentifier = value
            End Set
        End Property

        Public ReadOnly Property DateTimeOf() As Nullable(Of Date) Implements Domain.IRequestPackage.DateTimeOf
            Get
                Return Me._dateTimeOf
            End Get
        End Property

        Public Property InternalAcctId() As Integer Implements Domain.IRequestPackage.InternalAcctId
            Get
                Return Me._internalAcctId
            End Get
            Set(value As Integer)
                Me._internalAcctId = value
            End Set
        End Property

        Public Property Package() As Domain.IPackage Implements Domain.IRequestPackage.Package
            Get
                Return Me._package
            End Get
            Set(value As Domain.IPackage)
                Me._package = value
            End Set
        End Property

        ''' <summary>
        ''' Created on first read, so Validate and AddDocumentRejection can reach Status.Errors
        ''' without a null check. Assigning Nothing makes the next read start a fresh Status with
        ''' none of the earlier errors.
        ''' </summary>
        Public Property Status() As Domain.IStatus Implements Domain.IRequestPackage.Status
            Get
                If Me._status Is Nothing Then
                    Me._status = New Domain.Status
                End If
                Return Me._status
            End Get
            Set(value As Domain.IStatus)
                Me._status = value
            End Set
        End Property

        Public Property IsRehydrated() As Boolean Implements Domain.IRequestPackage.IsRehydrated
            Get
                Return Me._isRehydrated
            End Get
            Set(value As Boolean)
                Me._isRehydrated = value
            End Set
        End Property

        Public Property OriginalXmlRequest() As String Implements Domain.IRequestPackage.OriginalXmlRequest
            Get
                Return Me._originalXml
            End Get
            Set(value As String)
                Me._originalXml = value
            End Set
        End Property

        Public Property XmlFileName() As String Implements IRequestPackage.XmlFileName
            Get
                Return _xmlFileName
            End Get
            Set(value As String)
                _xmlFileName = value
            End Set
        End Property

        Public Property XmlRelativePath() As String Implements IRequestPackage.XmlRelativePath
            Get
                Return _xmlRelativePath
            End Get
            Set(value As String)
                _xmlRelativePath = value
            End Set
        End Property

        Public Property PackageNumber() As String Implements IRequestPackage.PackageNumber
            Get
                Return _packageNumber
            End Get
            Set(value As String)
                _packageNumber = value
            End Set
        End Property

        Public Property SubmitterName() As String Implements IRequestPackage.SubmitterName
            Get
                Return _submitterName
            End Get
            Set(value As String)
                _submitterName = value
            End Set
        End Property

        Public Property DocumentCount() As Integer? Implements IRequestPackage.DocumentCount
            Get
                Return _documentCount
            End Get
            Set(value As Integer?)
                _documentCount = value
            End Set
        End Property

        Public Property HasAnnotations() As Boolean Implements IRequestPackage.HasAnnotations
            Get
                Return _hasAnnotations
            End Get
            Set(value As Boolean)
                _hasAnnotations = value
            End Set
        End Property


        Public Property QueueManager As IQueueManager Implements IRequestPackage.QueueManager
            Get
                Return _queueManager
            End Get
            Set(value As IQueueManager)
                ' Unhooks the previous manager before replacing it, so the old manager no longer
                ' writes this package's queue id, and assigning the same manager again still
                ' leaves a single subscription.
                If _queueManager IsNot Nothing Then
                    RemoveHandler _queueManager.MoveToNextQueueCompleted, AddressOf Me.UpdateQueueId
                End If

                _queueManager = value
                ' From here on, each completed queue move on the new manager writes CurrentQueueId
                ' through UpdateQueueId. Setting Nothing leaves the package without a manager.
                If value IsNot Nothing Then AddHandler _queueManager.MoveToNextQueueCompleted, AddressOf Me.UpdateQueueId
            End Set
        End Property

        ''' <summary>
        ''' Friend limits direct access to this assembly, but code holding the object as
        ''' IRequestPackage can still reach it through the interface.
        ''' </summary>
        Friend Property CurrentQueueId As Integer? Implements IRequestPackage.CurrentQueueId
            Get
                Return _currentQueueId
            End Get
            Set(value As Integer?)
                _currentQueueId = value
            End Set
        End Property

        Public Property HasPriorRejection As Boolean Implements IRequestPackage.HasPriorRejection
            Get
                Return _hasPriorRejection
            End Get
            Set(value As Boolean)
                _hasPriorRejection = value
            End Set
        End Property

        Public Property ReceiptMemo As String Implements IRequestPackage.ReceiptMemo

        Friend Property StateController As ERecordingStateController Implements IRequestPackage.StateController

#End Region


#Region "Methods"

        ''' <summary>
        ''' Document approval decides the result; with no documents the loop leaves
        ''' documentsApproved True. When all are approved, errors whose IsRejection is True are
        ''' removed, and any other errors stay without making the package invalid. Otherwise every
        ''' status error is reported, then a summary. Example: PackageNumber P-7, one unapproved
        ''' document and one error with message M give "Package# P-7 cannot be processed due to M"
        ''' and the summary, and the method returns False.
        ''' </summary>
        Public Overrides Function Validate() As Boolean
            Dim valid As Boolean = True

            Dim documentsApproved = True
            ' Every document is visited, even after an unapproved one has already decided the
            ' result.
            For Each d In Me.FindDocuments
                If d.IsApproved.HasFalseOrNullValue() Then
                    documentsApproved = False
                End If
            Next d

            If documentsApproved Then
                'remove the rejection errors if everything has been approved.
                Me.Status.Errors.RemoveAll(Function(er) er.IsRejection)
            Else
                valid = False
                For Each er In Me.Status.Errors
                    Me.AddErrorMessage("Package# {0} cannot be processed due to {1}", PackageNumber, er.Message)
                Next
                Me.AddErrorMessage("Documents within this Package are not approved.")
            End If

            Return valid
        End Function


        ''' <summary>
        ''' Records the rejection only when Package.Documents holds a document with the same Id;
        ''' otherwise nothing changes and nothing is raised. Package must be set, or the lookup
        ''' throws NullReferenceException. Each call appends, so the same rejection given twice is
        ''' stored twice. The PRIA index comes from the caller's document Sequence, not from the
        ''' matched entry.
        ''' </summary>
        Public Sub AddDocumentRejection(ByVal document As IERecordDocument, ByVal rejection As IRecordingError) Implements IRequestPackage.AddDocumentRejection
            'Try to find the document based on it's Id.
            Dim doc = Me.Package.Documents.Find(Function(d) d.Id = document.Id)
            If doc IsNot Nothing Then
                rejection.PRIADocumentIndex = document.Sequence
                Me.Status.Errors.Add(rejection)
                ' Marks the whole package Rejected, not only the one document; Validate later
                ' removes rejection errors once every document is approved, but does not reset
                ' this description.
                Me.Status.Description = StatusType.Rejected
            End If
        End Sub

        ''' <summary>
        ''' Handler hooked up by the QueueManager setter; an event without a current queue leaves
        ''' the previous id in place.
        ''' </summary>
        Private Sub UpdateQueueId(ByVal sender As Object, ByVal e As ERecordingModule.Domain.QueueWorkflowEventArgs)
            If (e.CurrentQueue IsNot Nothing) Then
                Me.CurrentQueueId = e.CurrentQueue.Id
            End If
        End Sub


        ''' <summary>
        ''' Chains to the date constructor first, so DateTimeOf and ePackageId are both set when
        ''' construction ends.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal packageReceived As Date?)
            MyClass.New(packageReceived)
            Me._ePackageId = id
        End Sub


        Public Sub New(ByVal packageReceived As Date?)
            Me._dateTimeOf = packageReceived
        End Sub

        ''' <summary>
        ''' Leaves DateTimeOf Nothing and ePackageId 0.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Delegates to Repository.Packages and passes this whole package, so the result depends on
        ''' whatever state that repository reads from it.
        ''' </summary>
        Public Function GetStartingWorkflowId() As Integer Implements IRequestPackage.GetStartingWorkflowId
            Return Repository.Packages.GetStartingWorkflowId(Me)
        End Function
        Public Property Comments() As String Implements Domain.IRequestPackage.Comments
            Get
                Return Me._comments
            End Get
            Set(value As String)
                Me._comments = value
            End Set
        End Property

        Public Property MaxPayment() As Decimal? Implements IRequestPackage.MaxPayment
            Get
                Return Me._maxPayment
            End Get
            Set(value As Decimal?)
                Me._maxPayment = value
            End Set
        End Property

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    If TypeOf Me._package Is System.IDisposable Then
                        Dim d As [IDisposable] = Me._package
                        d.Dispose()
                        Me._package = Nothing

                    End If
                    Me.OriginalXmlRequest = String.Empty
                    ' Detaches from the queue manager, so it no longer holds or updates this package.
                    Me.QueueManager = Nothing

                    ' Collects, waits for pending finalizers to run, then collects again, so
                    ' objects released by those finalizers are reclaimed within the same call; the
                    ' caller is blocked until all three steps finish.
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    GC.Collect()

                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

        ''' <summary>
        ''' Backing field for QueueDateTime.
        ''' </summary>
        Private _queueDateTime As Date?
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged


        ''' <summary>
        ''' Formats with the current culture's currency pattern: MaxPayment 1500 under en-US gives
        ''' "Maximum Acceptable Fees: $1,500.00", and Nothing gives "Maximum Acceptable Fees: N/A".
        ''' </summary>
        Public ReadOnly Property FeesMessage() As String Implements IRequestPackage.FeesMessage
            Get
                Return "Maximum Acceptable Fees: " & If(MaxPayment Is Nothing, "N/A", String.Format("{0:C}", MaxPayment))
            End Get
        End Property

#End Region
    End Class
End Namespace
