' Keeps the process-wide database connection string and application id, builds Entity Framework
' contexts from them, and hands out data providers. Callers first set the connection through one
' of the CreateConnectionString overloads and the application id through SetApplicationId. Each
' setter also forwards its value to Utilities.Repository, so that layer uses the same values.
' GetContext wraps the stored SqlClient string with model metadata from this assembly and returns
' a fresh context per call. Each provider property creates its instance on first access, mostly
' from a type name held in the settings, and caches it in a shared field for the rest of the
' process.
Imports ERecordingModule.DataAccess

Public Class Repository
    ''' <summary>
    ''' SqlClient connection string used by GetContext. It stays empty until a
    ''' CreateConnectionString overload runs. As a public field it can also be assigned directly,
    ''' and that does not reach Utilities.Repository.
    ''' </summary>
    Public Shared ConnectionInfo As String = String.Empty
    ''' <summary>
    ''' Empty until SetApplicationId runs; CheckPackageOut in the checkout provider stores this
    ''' value in the row it inserts.
    ''' </summary>
    Public Shared ApplicationId As String = String.Empty

    ''' <summary>
    ''' Need to set the connection string before using this
    ''' </summary>
    Public Shared Sub CreateConnectionString(ByVal serverName As String, ByVal databaseName As String)
        ' The setting is a format template where {0} takes the server name and {1} the database
        ' name. The template stays in the setting, so a later call fills it again.
        ConnectionInfo = String.Format(My.Settings.eRecordingClientConnectionString, serverName, databaseName)

        ' Forwarding keeps the utilities layer on the same database; a later call to any overload
        ' replaces the string in both places.
        Utilities.Repository.CreateConnectionString(ConnectionInfo)
    End Sub

    Public Shared Sub SetApplicationId(ByVal parentId As String)
        ' The user setting is changed in memory only, so the value outlasts the process only if
        ' My.Settings.Save runs.
        My.Settings.ApplicationId = parentId
        ApplicationId = parentId

        ' As with the connection string, the utilities layer receives the same id so both layers
        ' hold one value.
        Utilities.Repository.SetApplicationId(parentId)
    End Sub

    ''' <summary>
    ''' Need to set the connection string before using this
    ''' </summary>
    Public Shared Sub CreateConnectionString(ByVal serverName As String, ByVal databaseName As String, ByVal userName As String, ByVal password As String)
        ' Uses the server template, with {0} for the server, {1} for the database, {2} for the
        ' user name and {3} for the password. The template stays in the setting.
        ConnectionInfo = String.Format(My.Settings.eRecordingServerConnectionString, serverName, databaseName, userName, password)

        Utilities.Repository.CreateConnectionString(ConnectionInfo)
    End Sub

    ''' <summary>
    ''' Need to set the connection string before using this
    ''' </summary>
    Public Shared Sub CreateConnectionString(ByVal connectionString As String)
        ' Takes a complete provider connection string without formatting; the client template in
        ' the settings is left as it is.
        ConnectionInfo = connectionString

        Utilities.Repository.CreateConnectionString(ConnectionInfo)
    End Sub

    ''' <summary>
    ''' Need to set my connection string before using this
    ''' </summary>
    Friend Shared Function GetContext() As brateno_eRecordingEntities
        ' Nothing is cached: each call builds a new connection string and context, so disposing
        ' the context is up to the caller. A context always uses the ConnectionInfo current at its
        ' creation.
        Dim connectionBuilder As New System.Data.EntityClient.EntityConnectionStringBuilder
        connectionBuilder.Provider = "System.Data.SqlClient"
        connectionBuilder.ProviderConnectionString = ConnectionInfo

        Dim assemblyName = System.Reflection.Assembly.GetExecutingAssembly.FullName
        ' The three resources are the conceptual, storage and mapping parts of the model embedded
        ' in this assembly. {0} becomes the assembly's full display name (name, version, culture
        ' and public key token), so renaming the model resources or moving them to another
        ' assembly leaves the context unable to load its model.
        connectionBuilder.Metadata = String.Format("res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.csdl|res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.ssdl|res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.msl", assemblyName)

        Return New brateno_eRecordingEntities(connectionBuilder.ToString)
    End Function


#Region " Data Providers "
    Private Shared _packageProvider As APackageProvider = Nothing
    Public Shared ReadOnly Property Packages() As APackageProvider
        Get
            ' Lazy creation: the first read builds the instance and every later read returns the
            ' same object. A change to the setting after that point has no effect for the rest of
            ' the process.
            If _packageProvider Is Nothing Then
                ' Type.GetType resolves the setting's text as a type name. Without an assembly
                ' qualifier it only searches this assembly and mscorlib, and an unresolved name
                ' yields Nothing, which makes CreateInstance throw. The type needs a public
                ' parameterless constructor and must derive from APackageProvider, or the cast
                ' throws.
                _packageProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.PackageProvider)), APackageProvider)
            End If
            Return _packageProvider
        End Get
    End Property
    Private Shared _instrumentProvider As AInstrumentProvider = Nothing
    Public Shared ReadOnly Property Instruments As AInstrumentProvider
        Get
            If (_instrumentProvider Is Nothing) Then
                ' The same pattern follows for every provider below except Taxes, each reading its
                ' own setting; for instruments it is InstrumentProvider.
                _instrumentProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.InstrumentProvider)), AInstrumentProvider)
            End If

            Return _instrumentProvider
        End Get
    End Property
    Private Shared _historyProvider As APackageHistoryProvider = Nothing
    Public Shared ReadOnly Property History As APackageHistoryProvider
        Get
            If (_historyProvider Is Nothing) Then
                _historyProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.HistoryProvider)), APackageHistoryProvider)
            End If

            Return _historyProvider
        End Get
    End Property
    Private Shared _rejectionsProvider As ARejectionsProvider = Nothing
    Public Shared ReadOnly Property Rejections As ARejectionsProvider
        Get
            If (_rejectionsProvider Is Nothing) Then
                ' The setting name here is RejectionProvider, singular, while the property is
                ' Rejections.
                _rejectionsProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.RejectionProvider)), ARejectionsProvider)
            End If

            Return _rejectionsProvider
        End Get
    End Property
    Private Shared _statusProvider As AStatusProvider = Nothing
    Public Shared ReadOnly Property Status As AStatusProvider
        Get
            If (_statusProvider Is Nothing) Then
                _statusProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.StatusProvider)), AStatusProvider)
            End If

            Return _statusProvider
        End Get
    End Property

    Private Shared _vendorProvider As AVendorProvider = Nothing
    Public Shared ReadOnly Property Vendors As AVendorProvider
        Get
            If (_vendorProvider Is Nothing) Then
                _vendorProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.VendorProvider)), AVendorProvider)
            End If

            Return _vendorProvider
        End Get
    End Property

    Private Shared _packageXmlProvider As APackageXmlProvider = Nothing
    Public Shared ReadOnly Property PackageXML As APackageXmlProvider
        Get
            If (_packageXmlProvider Is Nothing) Then
                _packageXmlProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.PackageXmlProvider)), APackageXmlProvider)
            End If

            Return _packageXmlProvider
        End Get
    End Property

    Private Shared _packageEndorsementProvider As AEndorsementProvider = Nothing
    Public Shared ReadOnly Property Endorsements As AEndorsementProvider
        Get
            If (_packageEndorsementProvider Is Nothing) Then
                _packageEndorsementProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.EndorsementProvider)), AEndorsementProvider)
            End If

            Return _packageEndorsementProvider
        End Get
    End Property

    Private Shared _optionsProvider As AOptionsProvider = Nothing
    Public Shared ReadOnly Property Options As AOptionsProvider
        Get
            If (_optionsProvider Is Nothing) Then
                _optionsProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.OptionsProvider)), AOptionsProvider)
            End If

            Return _optionsProvider
        End Get
    End Property

    Private Shared _validationActionProvider As AValidationActionProvider = Nothing
    Public Shared ReadOnly Property ValidationActions As AValidationActionProvider
        Get
            If (_validationActionProvider Is Nothing) Then
                _validationActionProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.ValidationActionProvider)), AValidationActionProvider)
            End If

            Return _validationActionProvider
        End Get
    End Property

    Private Shared _checkoutProvider As ACheckoutProvider = Nothing
    Public Shared ReadOnly Property Checkouts As ACheckoutProvider
        Get
            If (_checkoutProvider Is Nothing) Then
                _checkoutProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.CheckoutProvider)), ACheckoutProvider)
            End If

            Return _checkoutProvider
        End Get
    End Property

    Private Shared _documentProvider As ADocumentProvider = Nothing
    Public Shared ReadOnly Property Documents As ADocumentProvider
        Get
            If (_documentProvider Is Nothing) Then
                _documentProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.DocumentProvider)), ADocumentProvider)
            End If

            Return _documentProvider
        End Get
    End Property

    Private Shared _receiptProvider As AReceiptProvider = Nothing
    Public Shared ReadOnly Property Receipts As AReceiptProvider
        Get
            If (_receiptProvider Is Nothing) Then
                _receiptProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.ReceiptProvider)), AReceiptProvider)
            End If

            Return _receiptProvider
        End Get
    End Property

    Private Shared _transactionProvider As ATransactionProvider = Nothing
    Public Shared ReadOnly Property Transactions As ATransactionProvider
        Get
            If (_transactionProvider Is Nothing) Then
                ' A type named by TransactionProvider that cannot be resolved fails on the first
                ' read of Transactions, not when the program starts.
                _transactionProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.TransactionProvider)), ATransactionProvider)
            End If

            Return _transactionProvider
        End Get
    End Property

    Private Shared _workflowProvider As AWorkflowProvider = Nothing
    Public Shared ReadOnly Property Workflows As AWorkflowProvider
        Get
            If (_workflowProvider Is Nothing) Then
                _workflowProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.WorkflowProvider)), AWorkflowProvider)
            End If

            Return _workflowProvider
        End Get
    End Property

    Private Shared _imageProvider As AImageProvider = Nothing
    Public Shared ReadOnly Property Images As AImageProvider
        Get
            If (_imageProvider Is Nothing) Then
                ' Read from the ImagesProvider setting, plural, unlike the field and property
                ' names.
                _imageProvider = DirectCast(Activator.CreateInstance(Type.GetType(My.Settings.ImagesProvider)), AImageProvider)
            End If

            Return _imageProvider
        End Get
    End Property

    Private Shared _documentTaxesProvider As DataAccess.Entity.TaxProvider = Nothing
    Public Shared ReadOnly Property Taxes As DataAccess.Entity.TaxProvider
        Get
            If (_documentTaxesProvider Is Nothing) Then
                ' Taxes is the one provider not chosen by settings: it is always a
                ' DataAccess.Entity.TaxProvider built with its parameterless constructor, so
                ' configuration cannot swap it.
                _documentTaxesProvider = New DataAccess.Entity.TaxProvider
            End If

            Return _documentTaxesProvider
        End Get
    End Property

#End Region

End Class
