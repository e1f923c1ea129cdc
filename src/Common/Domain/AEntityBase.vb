Imports ERecordingModule.Common.Interfaces
Imports System.Reflection

Namespace Common.Domain
  ''' <summary>
  ''' Base for entities that check themselves and also gather validity and error messages from child
  ''' entities found by reflection over public properties.
  ''' </summary>
  Public MustInherit Class AEntityBase
    Implements IEntityBase

    Protected Sub New()

    End Sub

#Region "Properties "

    Private _isValid As Boolean = False

    Private ReadOnly _validityErrors As New List(Of String)

    ''' <summary>
    ''' Each read reruns Validate and the child scan. Nothing is cached here.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean Implements IEntityBase.IsValid
      Get
        ' Each read starts a new list of errors, so messages are not repeated.
        _validityErrors.Clear()
        Dim m_IsValidFromMe = Validate()       'Self Validation
        Dim m_IsValidFromChildren = _CheckChildrensValidity()       'Children Validation

        ' Both checks have already run, so And costs nothing extra over AndAlso here.
        _isValid = m_IsValidFromMe And m_IsValidFromChildren
        Return _isValid
      End Get
    End Property

    ''' <summary>
    ''' Kept out of the child scan because ShouldValidate returns False for this attribute.
    ''' </summary>
    <Validation(ShouldValidate:=False)>
    Public ReadOnly Property ValidityErrors As List(Of String) Implements IEntityBase.ValidityErrors
      Get
        Return _validityErrors
      End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Validates the current instance of the entity object
    ''' </summary>
    ''' <returns>True/False based on validity of the 
    ''' current instance of the entity.</returns>
    Public MustOverride Function Validate() As Boolean Implements IEntityBase.Validate

    ''' <summary>
    ''' Arguments are applied only when given. A format that doesn't match the arguments (for
    ''' example "{1}" with one argument) keeps the raw message instead of throwing.
    ''' </summary>
    Public Sub AddErrorMessage(ByVal message As String, ParamArray args() As Object) Implements IEntityBase.AddErrorMessage

      Dim finalMessage = String.Empty

      If args.Length > 0 Then
        Try
          finalMessage = String.Format(message, args)
        Catch ex As Exception
          finalMessage = message
        End Try
      Else
        finalMessage = message
      End If

      _validityErrors.Add(finalMessage)
    End Sub

#Region " ******************* Helpers *********************************** "

    Private Function _CheckChildrensValidity() As Boolean
      ' Starts True and turns False once any single child entity is invalid. A later valid child
      ' does not turn it back to True.
      Dim m_CurrentAggregatedValidity As Boolean? = True

      For Each propInfo As PropertyInfo In Me.GetType().GetProperties()

        'Check if we should validate this property
        If (ShouldValidate(propInfo)) Then
          Dim propType As Type = propInfo.PropertyType
          ' The interface is matched by name only, not by its namespace.
          Dim interfaceImplemented = propType.GetInterface("IEntityBase")

          'Handle property value if it is a list
          If (_IsPropertyAGenericList(propInfo)) Then
            Dim iPropValue = propInfo.GetValue(Me, Nothing)
            ' List items are checked so that their errors are gathered into this entity's list, and
            ' an invalid item makes this entity invalid.
            If Not _ValidateListTypes(iPropValue) Then m_CurrentAggregatedValidity = False

          ElseIf (Not interfaceImplemented Is Nothing) AndAlso propInfo.GetValue(Me, Nothing) IsNot Nothing Then
            Dim obj As Object = propInfo.GetValue(Me, Nothing)
            ' A property left as Nothing is skipped.
            Dim isSubclass As Boolean = obj.GetType().IsSubclassOf(GetType(AEntityBase))

            If (isSubclass) Then
              Dim baseClass As AEntityBase = obj
              Dim isValid = _CheckValidityAndAddErrors(baseClass)

              If (m_CurrentAggregatedValidity.HasTrueValue() AndAlso Not isValid) Then
                m_CurrentAggregatedValidity = isValid
              ElseIf (Not m_CurrentAggregatedValidity.HasValue) Then
                m_CurrentAggregatedValidity = isValid
              End If
            End If
          End If

        End If
      Next

      Return m_CurrentAggregatedValidity
    End Function

    ''' <summary>
    ''' True when any implemented interface is a generic collection. The property type must also
    ''' have generic arguments.
    ''' </summary>
    Private Function _IsPropertyAGenericList(ByVal prop As PropertyInfo) As Boolean

      ' this handles lists that inherit from list<t>
      For Each interfaceType As Type In prop.PropertyType.GetInterfaces()
        If interfaceType.IsGenericType AndAlso _IsCollectionType(interfaceType.GetGenericTypeDefinition()) AndAlso prop.PropertyType.GetGenericArguments.Count > 0 Then
          Return True
        End If
      Next

      Return False
    End Function

    ''' <summary>
    ''' Matches only the open definitions of IEnumerable(Of ), IList(Of ) and List(Of ).
    ''' </summary>
    Private Function _IsCollectionType(ByVal t As Type) As Boolean
      Dim type = t.GetGenericTypeDefinition()
      If type Is GetType(IEnumerable(Of )) Then
        If type.GetGenericArguments.Count > 0 Then
          Return True
        End If
      ElseIf type Is GetType(IList(Of )) Then
        If type.GetGenericArguments.Count > 0 Then
          Return True
        End If
      ElseIf type Is GetType(List(Of )) Then
        If type.GetGenericArguments.Count > 0 Then
          Return True
        End If
      End If

      Return False
    End Function

    ''' <summary>
    ''' Items that are not AEntityBase subclasses are skipped.
    ''' </summary>
    Private Function _ValidateListTypes(ByVal list As System.Collections.IEnumerable) As Boolean
      Dim isValid As Boolean = True
      ' A list that was never filled (Nothing) holds no invalid item.
      If list Is Nothing Then Return isValid

      For Each obj As Object In list
        Dim isSubclass As Boolean = obj.[GetType]().IsSubclassOf(GetType(AEntityBase))
        If isSubclass Then
          Dim baseClass As AEntityBase = DirectCast(obj, AEntityBase)
          isValid = _CheckValidityAndAddErrors(baseClass) And isValid
        End If
      Next

      Return isValid
    End Function

    ''' <summary>
    ''' A child is validated again on every check, so a change made to it since an earlier
    ''' validation counts, and its current errors are copied.
    ''' </summary>
    Private Function _CheckValidityAndAddErrors(ByVal baseClass As AEntityBase) As Boolean
      Dim isValid As Boolean

      isValid = baseClass.IsValid
      _validityErrors.AddRange(baseClass.ValidityErrors)

      Return isValid
    End Function

    ''' <summary>
    ''' A property is validated unless some Validation attribute, including an inherited one, sets
    ''' ShouldValidate to False. A property with no attribute is validated.
    ''' </summary>
    Private Function ShouldValidate(ByVal prop As PropertyInfo) As Boolean
      Dim customAttrs() As Object = prop.GetCustomAttributes(GetType(Validation), True)

      If customAttrs.Length > 0 Then
        For Each attr As Object In customAttrs
          Dim valAttr As Validation = DirectCast(attr, Validation)
          If Not valAttr.ShouldValidate Then
            Return False
          End If
        Next
      End If

      Return True
    End Function
#End Region

#End Region

  End Class
End Namespace
