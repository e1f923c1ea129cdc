' Central static access point for the data layer. It holds the SQL Server connection string,
' builds Entity Framework contexts from it, and hands out one shared provider instance per data
' area. One of the CreateConnectionString overloads must run before any data access, because
' GetContext and Utilities.Repository both take their connection from ConnectionInfo. Each
' provider property creates its instance on first read from a type name stored in application
' settings, so configuration chooses the concrete provider class. Later reads return the cached
' instance for the life of the process.
Imports System.Data.EntityClient
Imports ERecordingModule.DataAccess.BaseProviders
Imports ERecordingModule.DataAccess.EntityProvider

Namespace DataAccess
	Public Class Repository

		''' <summary>
		''' Provider connection string used by GetContext. It stays empty until a
		''' CreateConnectionString overload runs, and until then contexts get an empty SQL
		''' connection string.
		''' </summary>
		Public Shared ConnectionInfo As String = String.Empty

		''' <summary>
		''' Cached provider instances. Each starts as Nothing so that the first read of its property
		''' creates it, and it is then kept for the process lifetime.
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
		Private Shared _workflowProvider As AWorkflowProvider = Nothing
		Private Shared _imageProvider As AImageProvider = Nothing

		''' <summary>
		''' Unlike the others, the tax provider is a fixed class created with New rather than a type
		''' named in settings.
		''' </summary>
		Private Shared _documentTaxesProvider As TaxProvider = Nothing

		''' <summary>
		''' Fills placeholders {0} and {1} in the client connection string setting with the server
		''' and database names, overwrites the setting in memory with the result, and passes it to
		''' Utilities.Repository so both layers share one connection. The formatted value replaces
		''' the template, so later reads of the setting see the filled string rather than the
		''' placeholders.
		''' </summary>
		Public Shared Sub CreateConnectionString(serverName As String, databaseName As String)
			My.MySettings.Default.eRecordingClientConnectionString = String.Format(My.MySettings.Default.eRecordingClientConnectionString, serverName, databaseName)
			ConnectionInfo = My.MySettings.Default.eRecordingClientConnectionString
			Utilities.Repository.CreateConnectionString(ConnectionInfo)
		End Sub

		''' <summary>
		''' Same steps as the two-argument overload, but fills {0} to {3} in the server connection
		''' string setting, adding user name and password.
		''' </summary>
		Public Shared Sub CreateConnectionString(serverName As String, databaseName As String, userName As String, password As String)
			My.MySettings.Default.eRecordingServerConnectionString = String.Format(My.MySettings.Default.eRecordingServerConnectionString, serverName, databaseName, userName, password)
			ConnectionInfo = My.MySettings.Default.eRecordingServerConnectionString
			Utilities.Repository.CreateConnectionString(ConnectionInfo)
		End Sub

		''' <summary>
		''' Takes a complete connection string with no formatting. My.Settings and
		''' My.MySettings.Default are the same settings object, so ConnectionInfo ends up equal to
		''' the argument.
		''' </summary>
		Public Shared Sub CreateConnectionString(connectionString As String)
			My.Settings.eRecordingClientConnectionString = connectionString
			ConnectionInfo = My.MySettings.Default.eRecordingClientConnectionString
			Utilities.Repository.CreateConnectionString(ConnectionInfo)
		End Sub

		''' <summary>
		''' Returns a new entity context on each call, connected to SQL Server through
		''' ConnectionInfo. The caller owns the returned context.
		''' </summary>
		Friend Shared Function GetContext() As brateno_eRecordingEntities
			Dim builder As New EntityConnectionStringBuilder
			builder.Provider = "System.Data.SqlClient"
			builder.ProviderConnectionString = ConnectionInfo

			'Add Entity Framework metadata to the connection string builder.
			Dim assemblyName As String = System.Reflection.Assembly.GetExecutingAssembly().FullName
			' The model's conceptual, storage and mapping files are read from resources embedded
			' in this assembly. These resource names must match the embedded model paths, or the
			' context cannot load its metadata.
			builder.Metadata = String.Format("res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.csdl|res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.ssdl|res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.msl", assemblyName)

			Dim context As New brateno_eRecordingEntities(builder.ToString())
			Return context
		End Function

		''' <summary>
		''' Type.GetType needs the settings value to be a type name it can resolve. If it resolves
		''' to Nothing, Activator.CreateInstance throws. The created object becomes an
		''' APackageProvider by assignment, so the configured type must derive from it. Each
		''' property below follows the same pattern.
		''' </summary>
		Public Shared ReadOnly Property Packages() As APackageProvider
			Get
                If _packageProvider Is Nothing Then
                    _packageProvider = Activator.CreateInstance(Type.GetType(My.Settings.PackageProvider))
                End If
				Return _packageProvider
			End Get
		End Property

		Public Shared ReadOnly Property Instruments() As AInstrumentProvider
			Get
				If _instrumentProvider Is Nothing Then
					_instrumentProvider = Activator.CreateInstance(Type.GetType(My.Settings.InstrumentProvider))
				End If
				Return _instrumentProvider
			End Get
		End Property

		Public Shared ReadOnly Property History() As APackageHistoryProvider
			Get
				If _historyProvider Is Nothing Then
                    _historyProvider = Activator.CreateInstance(Type.GetType(My.Settings.HistoryProvider))
				End If
				Return _historyProvider
			End Get
		End Property

		Public Shared ReadOnly Property Rejections() As ARejectionsProvider
			Get
				If _rejectionsProvider Is Nothing Then
					_rejectionsProvider = Activator.CreateInstance(Type.GetType(My.Settings.RejectionProvider))
				End If
				Return _rejectionsProvider
			End Get
		End Property

		Public Shared ReadOnly Property Status() As AStatusProvider
			Get
				If _statusProvider Is Nothing Then
					_statusProvider = Activator.CreateInstance(Type.GetType(My.Settings.StatusProvider))
				End If
				Return _statusProvider
			End Get
		End Property

		Public Shared ReadOnly Property Vendors() As AVendorProvider
			Get
				If _vendorProvider Is Nothing Then
					_vendorProvider = Activator.CreateInstance(Type.GetType(My.Settings.VendorProvider))
				End If
				Return _vendorProvider
			End Get
		End Property

		Public Shared ReadOnly Property PackageXML() As APackageXmlProvider
			Get
				If _packageXmlProvider Is Nothing Then
					_packageXmlProvider = Activator.CreateInstance(Type.GetType(My.Settings.PackageXmlProvider))
				End If
				Return _packageXmlProvider
			End Get
		End Property

		Public Shared ReadOnly Property Endorsements() As AEndorsementProvider
			Get
				If _packageEndorsementProvider Is Nothing Then
                    _packageEndorsementProvider = Activator.CreateInstance(Type.GetType(My.Settings.EndorsementProvider))
				End If
				Return _packageEndorsementProvider
			End Get
		End Property

        Public Shared ReadOnly Property Options() As AOptionsProvider
            Get
                If _optionsProvider Is Nothing Then
                    _optionsProvider = Activator.CreateInstance(Type.GetType(My.Settings.OptionsProvider))
                End If
                Return _optionsProvider
            End Get
        End Property

        Public Shared ReadOnly Property ValidationActions() As AValidationActionProvider
            Get
                If _validationActionProvider Is Nothing Then
                    _validationActionProvider = Activator.CreateInstance(Type.GetType(My.Settings.ValidationActionProvider))
                End If
                Return _validationActionProvider
            End Get
        End Property

        Public Shared ReadOnly Property Checkouts() As ACheckoutProvider
			Get
				If _checkoutProvider Is Nothing Then
					_checkoutProvider = Activator.CreateInstance(Type.GetType(My.Settings.CheckoutProvider))
				End If
				Return _checkoutProvider
			End Get
		End Property

		Public Shared ReadOnly Property Documents() As ADocumentProvider
			Get
				If _documentProvider Is Nothing Then
					_documentProvider = Activator.CreateInstance(Type.GetType(My.Settings.DocumentProvider))
				End If
				Return _documentProvider
			End Get
		End Property

		Public Shared ReadOnly Property Receipts() As AReceiptProvider
			Get
				If _receiptProvider Is Nothing Then
					_receiptProvider = Activator.CreateInstance(Type.GetType(My.Settings.ReceiptProvider))
				End If
				Return _receiptProvider
			End Get
		End Property

		Public Shared ReadOnly Property Transactions() As ATransactionProvider
			Get
				If _transactionProvider Is Nothing Then
					_transactionProvider = Activator.CreateInstance(Type.GetType(My.Settings.TransactionProvider))
				End If
				Return _transactionProvider
			End Get
		End Property

		Public Shared ReadOnly Property Workflows() As AWorkflowProvider
			Get
				If _workflowProvider Is Nothing Then
					_workflowProvider = Activator.CreateInstance(Type.GetType(My.Settings.WorkflowProvider))
				End If
				Return _workflowProvider
			End Get
		End Property

		Public Shared ReadOnly Property Images() As AImageProvider
			Get
				If _imageProvider Is Nothing Then
					' The settings key here is ImagesProvider, plural, unlike the property name.
					_imageProvider = Activator.CreateInstance(Type.GetType(My.Settings.ImagesProvider))
				End If
				Return _imageProvider
			End Get
		End Property

		''' <summary>
		''' Created on first read like the others, but it does not depend on settings, so it is
		''' available even when no provider type is configured.
		''' </summary>
		Public Shared ReadOnly Property Taxes() As TaxProvider
			Get
				If _documentTaxesProvider Is Nothing Then
					_documentTaxesProvider = New TaxProvider
				End If

				Return _documentTaxesProvider
			End Get
		End Property
	End Class

End Namespace
