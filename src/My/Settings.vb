Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The module's settings. The connection-string templates and ApplicationId are user-scoped;
    ''' Repository assigns ApplicationId and fills a template into ConnectionInfo. The provider
    ''' settings name the class that Repository creates for each slot.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Exposes the module's connection-string templates, application id and the provider class
        ''' names, all read through the settings-base indexer keyed by property name. Every caller
        ''' shares one instance, built here on first use of the class. Synchronized wraps it so
        ''' reads and writes from several threads are serialized, and CType casts the wrapper back
        ''' to MySettings.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' Returns the same shared wrapper on every call, so a value set through one reference is
        ''' seen by every other holder of Default.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' {0} is the server and {1} the database.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source={0};Initial Catalog={1};Integrated Security=True;MultipleActiveResultSets=True")>
        Public Property eRecordingClientConnectionString() As String
            Get
                ' The indexer key must match the property name exactly; renaming one without the
                ' other makes the lookup throw instead of returning the default.
                Return CType(Me("eRecordingClientConnectionString"), String)
            End Get
            Set(value As String)
                ' Assignment changes only the in-memory value; it reaches the user's settings
                ' store only when Save is called on this instance.
                Me("eRecordingClientConnectionString") = value
            End Set
        End Property

        ''' <summary>
        ''' {0} is the server, {1} the database, {2} the user name and {3} the password.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source={0};Initial Catalog={1};User ID={2};Password={3};MultipleActiveResultSets=True")>
        Public Property eRecordingServerConnectionString() As String
            Get
                ' Filled with String.Format the server template gives, for server db1, database
                ' ER, user u and password p, "Data Source=db1;Initial Catalog=ER;User
                ' ID=u;Password=p;MultipleActiveResultSets=True", whereas the client template uses
                ' Integrated Security and takes only the first two arguments.
                Return CType(Me("eRecordingServerConnectionString"), String)
            End Get
            Set(value As String)
                Me("eRecordingServerConnectionString") = value
            End Set
        End Property

        ''' <summary>
        ''' Being user-scoped, this value can be written and saved per user; until that happens the
        ''' getter returns the attribute's default.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ApplicationId() As String
            Get
                ' CType to String passes Nothing through unchanged, so callers get Nothing rather
                ' than an exception if the stored value is missing.
                Return CType(Me("ApplicationId"), String)
            End Get
            Set(value As String)
                Me("ApplicationId") = value
            End Set
        End Property

        ''' <summary>
        ''' Application-scoped settings are read-only at run time, which is why these provider
        ''' properties have no setter; their values come from the application configuration file or,
        ''' failing that, from the default attribute.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.PackageProvider")>
        Public ReadOnly Property PackageProvider() As String
            Get
                ' The result is a fully qualified type name string; it is only text here, so a
                ' misspelt name shows up when the class is created, not when it is read.
                Return CType(Me("PackageProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.InstrumentsProvider")>
        Public ReadOnly Property InstrumentProvider() As String
            Get
                Return CType(Me("InstrumentProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.HistoryProvider")>
        Public ReadOnly Property HistoryProvider() As String
            Get
                Return CType(Me("HistoryProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.RejectionsProvider")>
        Public ReadOnly Property RejectionProvider() As String
            Get
                Return CType(Me("RejectionProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.StatusProvider")>
        Public ReadOnly Property StatusProvider() As String
            Get
                Return CType(Me("StatusProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.VendorProvider")>
        Public ReadOnly Property VendorProvider() As String
            Get
                Return CType(Me("VendorProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.PackageXmlProvider")>
        Public ReadOnly Property PackageXmlProvider() As String
            Get
                Return CType(Me("PackageXmlProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.EndorsementProvider")>
        Public ReadOnly Property EndorsementProvider() As String
            Get
                Return CType(Me("EndorsementProvider"), String)
            End Get
        End Property

        ''' <summary>
        ''' Unlike its neighbours, this default names a class in the Sql namespace rather than the
        ''' Entity namespace.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Sql.OptionsSqlProvider")>
        Public ReadOnly Property OptionsProvider() As String
            Get
                Return CType(Me("OptionsProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.ValidationActionProvider")>
        Public ReadOnly Property ValidationActionProvider() As String
            Get
                Return CType(Me("ValidationActionProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.CheckoutProvider")>
        Public ReadOnly Property CheckoutProvider() As String
            Get
                Return CType(Me("CheckoutProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.DocumentProvider")>
        Public ReadOnly Property DocumentProvider() As String
            Get
                Return CType(Me("DocumentProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.ReceiptProvider")>
        Public ReadOnly Property ReceiptProvider() As String
            Get
                Return CType(Me("ReceiptProvider"), String)
            End Get
        End Property

        ''' <summary>
        ''' The setting key is the property name, TransactionProvider, while the default value names
        ''' TransactionsProvider; the two need not match, and configuration files must use the
        ''' property name.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.TransactionsProvider")>
        Public ReadOnly Property TransactionProvider() As String
            Get
                Return CType(Me("TransactionProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.WorkflowProvider")>
        Public ReadOnly Property WorkflowProvider() As String
            Get
                Return CType(Me("WorkflowProvider"), String)
            End Get
        End Property

        ''' <summary>
        ''' Same split as above: the key is ImagesProvider and the default class is ImageProvider.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.ImageProvider")>
        Public ReadOnly Property ImagesProvider() As String
            Get
                Return CType(Me("ImagesProvider"), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' HideModuleName lets callers write My.Settings instead of qualifying the property with the
    ''' module name.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        ''' <summary>
        ''' Forwards to MySettings.Default, so My.Settings and MySettings.Default are the same
        ''' synchronized instance.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.ERecordingModule.My.MySettings
            Get
                Return Global.ERecordingModule.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
