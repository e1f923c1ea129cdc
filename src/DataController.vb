' Acts as the static access point for data. It holds the connection string that every Entity
' Framework context is built from, and it hands out one provider of each kind, whose concrete type
' is named in application settings. A CreateConnectionString overload must run before GetContext,
' because GetContext reads ConnectionInfo and only those overloads set it here. Each provider
' property creates its instance on first read and returns that same instance for the rest of the
' process, so a settings change made after first use has no effect on that provider.
Imports ERecordingModule.DataAccess

Public Class DataController

#Region "Fields"

    ''' <summary>
    ''' This is the plain SQL Server connection string, not the entity string; GetContext wraps it
    ''' with a provider and metadata on each call.
    ''' </summary>
    Public Shared ConnectionInfo As String = String.Empty

    ''' <summary>
    ''' Each field starts as Nothing and is filled once by its property; because the fields are
    ''' Shared, every caller in the process gets the same instance.
    ''' </summary>
    Private Shared _packageProvider As APackageProvider = Nothing
    Private Shared _instrumentProvider As AInstrumentProvider = Nothing
    Private Shared _historyProvider As APackageHistoryProvider = Nothing
    Private Shared _rejectionsProvider As ARejectionsProvider = Nothing
    Private Shared _statusProvider As AStatusProvider = Nothing
    Private Shared _vendorProvider As AVendorProvider = Nothing
    Private Shared _packageXmlProvider As APackageXmlProvider = Nothing
    Private Shared _packageEndorsementProvider As AEndorsementProvider = Nothing
    Private Shared _optionsProvider As AOptionsProvider = Nothing
    Private Shared _validationActionProvider As AValidationActionProvider = Nothing
    Private Shared _checkoutProvider As ACheckoutProvider = Nothing
    Private Shared _documentProvider As ADocumentProvider = Nothing
    Private Shared _receiptProvider As AReceiptProvider = Nothing
    Private Shared _transactionProvider As ATransactionProvider = Nothing

#End Region

#Region "Constructors"

    Public Shared Sub CreateConnectionString(ByVal serverName As String, ByVal databaseName As String)
        ' The setting is used as a template, with {0} for the server and {1} for the database; the
        ' filled string replaces the setting itself, so a later call formats the already-filled
        ' text rather than the template.
        My.MySettings.Default.eRecordingClientConnectionString = String.Format(My.MySettings.Default.eRecordingClientConnectionString, serverName, databaseName)
        ConnectionInfo = My.MySettings.Default.eRecordingClientConnectionString
    End Sub

    Public Shared Sub CreateConnectionString(ByVal serverName As String, ByVal databaseName As String, ByVal userName As String, ByVal password As String)
        ' Works like the client overload but uses the server setting, and it also fills {2} with
        ' the user name and {3} with the password.
        My.MySettings.Default.eRecordingServerConnectionString = String.Format(My.MySettings.Default.eRecordingServerConnectionString, serverName, databaseName, userName, password)
        ConnectionInfo = My.MySettings.Default.eRecordingServerConnectionString
    End Sub

    Public Shared Sub CreateConnectionString(ByVal connectionString As String)
        ' My.Settings returns My.MySettings.Default, so the next line reads back the value just
        ' stored, used verbatim without any formatting.
        My.Settings.eRecordingClientConnectionString = connectionString
        ConnectionInfo = My.MySettings.Default.eRecordingClientConnectionString
    End Sub

    ''' <summary>
    ''' Returns a new context on every call, so each caller owns the context it receives and decides
    ''' its lifetime.
    ''' </summary>
    Friend Shared Function GetContext() As brateno_eRecordingEntities
        Dim connectionBuilder As System.Data.EntityClient.EntityConnectionStringBuilder = New System.Data.EntityClient.EntityConnectionStringBuilder()

        connectionBuilder.Provider = "System.Data.SqlClient"

        connectionBuilder.ProviderConnectionString = ConnectionInfo

        ' The full assembly name locates the embedded model resources, so the metadata paths
        ' resolve only while those resources stay embedded in this same assembly.
        Dim assembly As String = Reflection.Assembly.GetExecutingAssembly().FullName

        ' All three model parts, conceptual, storage and mapping, are needed, and they are joined
        ' with '|' into one Metadata value.
        connectionBuilder.Metadata = String.Format("res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.csdl|" +
                                                    "res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.ssdl|" +
                                                    "res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.msl", _
                                                    assembly)

        Return New brateno_eRecordingEntities(connectionBuilder.ToString())
    End Function

#End Region

#Region "Properties"
    Public Shared ReadOnly Property Packages() As APackageProvider
        Get
            If _packageProvider Is Nothing Then
                ' System.Type.GetType with a name that isn't assembly-qualified searches only the
                ' calling assembly and mscorlib; if it returns Nothing, CreateInstance throws, and
                ' a type that doesn't derive from APackageProvider fails the DirectCast. The type
                ' also needs a public parameterless constructor.
                _packageProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.PackageProvider)), APackageProvider)
            End If

            Return _packageProvider
        End Get
    End Property

    Public Shared ReadOnly Property Instruments() As AInstrumentProvider
        Get
            If _instrumentProvider Is Nothing Then
                _instrumentProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.InstrumentProvider)), AInstrumentProvider)
            End If

            Return _instrumentProvider
        End Get
    End Property

    Public Shared ReadOnly Property History() As APackageHistoryProvider
        Get
            If _historyProvider Is Nothing Then
                _historyProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.HistoryProvider)), APackageHistoryProvider)
            End If

            Return _historyProvider
        End Get
    End Property

    Public Shared ReadOnly Property Rejections() As ARejectionsProvider
        Get
            If _rejectionsProvider Is Nothing Then
                ' The setting read here is named RejectionProvider, in the singular, unlike the
                ' property.
                _rejectionsProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.RejectionProvider)), ARejectionsProvider)
            End If

            Return _rejectionsProvider
        End Get
    End Property

    Public Shared ReadOnly Property Status() As AStatusProvider
        Get
            If _statusProvider Is Nothing Then
                _statusProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.StatusProvider)), AStatusProvider)
            End If

            Return _statusProvider
        End Get
    End Property

    Public Shared ReadOnly Property Vendors() As AVendorProvider
        Get
            If _vendorProvider Is Nothing Then
                _vendorProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.VendorProvider)), AVendorProvider)
            End If

            Return _vendorProvider
        End Get
    End Property

    Public Shared ReadOnly Property PackageXML() As APackageXmlProvider
        Get
            If _packageXmlProvider Is Nothing Then
                _packageXmlProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.PackageXmlProvider)), APackageXmlProvider)
            End If

            Return _packageXmlProvider
        End Get
    End Property

    Public Shared ReadOnly Property Endorsements() As AEndorsementProvider
        Get
            If _packageEndorsementProvider Is Nothing Then
                ' The cached field has a package prefix in its name, but it is filled from the
                ' EndorsementProvider setting.
                _packageEndorsementProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.EndorsementProvider)), AEndorsementProvider)
            End If

            Return _packageEndorsementProvider
        End Get
    End Property

    Public Shared ReadOnly Property Options() As AOptionsProvider
        Get
            If _optionsProvider Is Nothing Then
                _optionsProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.OptionsProvider)), AOptionsProvider)
            End If

            Return _optionsProvider
        End Get
    End Property

    Public Shared ReadOnly Property ValidationActions() As AValidationActionProvider
        Get
            If _validationActionProvider Is Nothing Then
                _validationActionProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.ValidationActionProvider)), AValidationActionProvider)
            End If

            Return _validationActionProvider
        End Get
    End Property

    Public Shared ReadOnly Property Checkouts() As ACheckoutProvider
        Get
            If _checkoutProvider Is Nothing Then
                _checkoutProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.CheckoutProvider)), ACheckoutProvider)
            End If

            Return _checkoutProvider
        End Get
    End Property

    Public Shared ReadOnly Property Documents() As ADocumentProvider
        Get
            If _documentProvider Is Nothing Then
                _documentProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.DocumentProvider)), ADocumentProvider)
            End If

            Return _documentProvider
        End Get
    End Property

    Public Shared ReadOnly Property Receipts() As AReceiptProvider
        Get
            If _receiptProvider Is Nothing Then
                _receiptProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.ReceiptProvider)), AReceiptProvider)
            End If

            Return _receiptProvider
        End Get
    End Property

    Public Shared ReadOnly Property Transactions() As ATransactionProvider
        Get
            If _transactionProvider Is Nothing Then
                ' As with every provider here, the setting must name a concrete type, because
                ' Activator cannot create an instance of the abstract ATransactionProvider itself.
                _transactionProvider = DirectCast(Activator.CreateInstance(System.Type.GetType(My.Settings.TransactionProvider)), ATransactionProvider)
            End If

            Return _transactionProvider
        End Get
    End Property
#End Region

End Class
