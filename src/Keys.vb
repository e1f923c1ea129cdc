''' <summary>
''' Holds the string keys under which module options are looked up, such as the cash drawer and
''' department ids read when a receipt is created, along with page and permission options. The
''' nested Formatting class groups the party name keys.
''' </summary>
Public Module Keys

#Region "Public Fields"

    Public Const BrateNoResourcePath As String = "resource_path"
    Public Const eRecordingCashDrawer As String = "erecording_cash_drawer"

    Public Const eRecordingDepartment As String = "erecording_department"
    Public Const eRecordingPartyNameCasing As String = "erecording_partyname_casing"
    Public Const eRecordingBlankPageInFrontOrBack As String = "eRecording_BlankPageInFrontOrBack"
    Public Const eRecordingUsePackageDepartment As String = "eRecording_UsePackageDepartment"
    Public Const eRecordingAllowPreviousStampDelete As String = "eRecording_AllowPreviousStampDelete"


    Public Const eRecordingAllowResetPackage As String = "eRecording_AllowResetPackage"
    Public Const eRecordingAllowEditRecordDate As String = "eRecording_AllowEditRecordDate"
    Public Const eRecordingAllowEditRecordTime As String = "eRecording_AllowEditRecordTime"
    Public Const eRecordingAllowEditEVendors As String = "eRecording_AllowEditEVendors"

#End Region 'Public Fields

    ''' <summary>
    ''' Keys of the party name options: the name template with [first], [middle] and [last], and
    ''' the casing ("yes" uppercases).
    ''' </summary>
    Public NotInheritable Class Formatting
        Public Const eRecordingNameFormat As String = "erecording_partyname_format"
        ''' <summary>
        ''' Aliases the outer casing key, so both names yield the same string.
        ''' </summary>
        Public Const eRecordingNameCasing As String = eRecordingPartyNameCasing
    End Class

End Module
