Imports System.Reflection

Namespace Domain
''' <summary>
''' Base for entities that validate themselves. IsValid runs Validate and then walks the public
''' properties by reflection to validate child entities and lists.
''' </summary>
Public MustInherit Class AEntityBase
    Implements IEntityBase


    ''' <summary>
    ''' calculates validity of the class. Any instance and all its children should be valid by the end of this function.
    ''' </summary>
    ''' <returns>A boolean Value. Evaluates to TRUE if the class is valid, FALSE if it is not. 
    ''' Errors are added to the ValidityErrors list</returns>
    ''' <remarks>Errors are added through AddErrorMessage function</remarks>
    Public MustOverride Function Validate() As Boolean Implements IEntityBase.Validate

#Region "Constructors"

    Protected Sub New()

    End Sub

#End Region

#Region "Private Fields"

    Private _isValidated As Boolean = False
    Private _isValid As Boolean = False
    Private _validityErrors As New List(Of String)

#End Region

#Region "Properties"

    Public ReadOnly Property IsValid() As Boolean Implements IEntityBase.IsValid
        Get

            ' Each read starts a new list of errors, so messages are not repeated.
            _validityErrors.Clear()
            Dim isSelfValid As Boolean = Validate()
            Dim areChildrenValid = checkChildrensValidity()

            ' Both results are computed before they are combined, so children are checked even
            ' when Validate fails.
            _isValid = isSelfValid And areChildrenValid

            Return _isValid

        End Get

    End Property

    ''' <summary>
    ''' Validation flags are <I>not</I> cascaded to children of the parent. Must be present before hand in children to allow proper validation
    ''' </summary>
    <Validation(ShouldValidate:=False)> _
    Public ReadOnly Property ValidityErrors() As List(Of String) Implements IEntityBase.ValidityErrors
        Get
            Return _validityErrors
        End Get
    End Property

#End Region

    ''' <summary>
    ''' String.Format is used only when arguments are given. If formatting throws, the raw message
    ''' is stored, so a message with stray braces is kept.
    ''' </summary>
    Public Sub AddErrorMessage(ByVal message As String, ByVal ParamArray args() As Object) Implements IEntityBase.AddErrorMessage
        Dim output As String = String.Empty

        If args.Length > 0 Then
            Try
                output = String.Format(message, args)
            Catch ex As Exception
                output = message
            End Try
        Else
            output = message
        End If
        _validityErrors.Add(output)
    End Sub

#Region "Private"

    Private Function checkChildrensValidity() As Boolean
        ' Starts True, so an entity with no entity-typed children is valid.
        Dim nullableOutput As Boolean? = True

        ' Only public properties are walked, so private fields are never validated.
        Dim properties As PropertyInfo() = Me.GetType.GetProperties()


        For Each prop As PropertyInfo In properties

            ' Properties marked Validation(ShouldValidate:=False) are skipped, which keeps
            ' ValidityErrors out of the walk.
            If ShouldValidate(prop) Then
                Dim propertyType As Type = prop.PropertyType
                Dim interfaceType As Type = propertyType.GetInterface("IEntityBase")

                ' Lists are tested first, so a collection property is validated item by item
                ' rather than as an entity.
                If isPropertyAGenericList(prop) Then 'check if implements list interface

                    Dim listObj As Object = prop.GetValue(Me, Nothing)
                    ' An invalid item makes the entity invalid, as an invalid child entity does.
                    If Not validateListTypes(prop, listObj) Then nullableOutput = False

                ElseIf interfaceType IsNot Nothing AndAlso prop.GetValue(Me, Nothing) IsNot Nothing Then 'is an entity base class
                    Dim instantiatedObject As Object = prop.GetValue(Me, Nothing)
                    ' A child left as Nothing is skipped.
                    Dim isAssignableFromEntityBase As Boolean = instantiatedObject.GetType.IsSubclassOf(GetType(AEntityBase))

                    If isAssignableFromEntityBase Then

                        Dim objectAsEntityBase As AEntityBase = CType(instantiatedObject, AEntityBase)
                        Dim childIsValid As Boolean = checkValidityAndAddErrors(objectAsEntityBase)

                        ' Once any child is invalid the result stays False, and later valid
                        ' children do not reset it.
                        If nullableOutput.HasTrueValue AndAlso childIsValid = False Then
                            nullableOutput = childIsValid
                        ElseIf Not nullableOutput.HasValue Then
                            nullableOutput = childIsValid
                        End If
                    End If
                End If
            End If
        Next

        Return CType(nullableOutput, Boolean)


    End Function

    ''' <summary>
    ''' The property type must itself be generic, so String and arrays are not treated as lists even
    ''' though they implement IEnumerable(Of T).
    ''' </summary>
    Private Function isPropertyAGenericList(ByVal prop As PropertyInfo) As Boolean

        Dim propertyInterfaces As Type() = prop.PropertyType.GetInterfaces()

        For Each propertyInterface As Type In propertyInterfaces

            If propertyInterface.IsGenericType AndAlso
                    isCollectionType(propertyInterface.GetGenericTypeDefinition) AndAlso
                    prop.PropertyType.GetGenericArguments.Count > 0 Then

                Return True

            End If

        Next
        Return False
    End Function

    Private Function isCollectionType(ByVal t As Type) As Boolean

        Dim propertyType As Type = t.GetGenericTypeDefinition

        If propertyType Is GetType(IEnumerable(Of )) Then

            If propertyType.GetGenericArguments.Count > 0 Then
                Return True
            Else
                Return False
            End If

        ElseIf propertyType Is GetType(IList(Of )) Then

            If propertyType.GetGenericArguments.Count > 0 Then
                Return True
            Else
                Return False
            End If

        ElseIf propertyType Is GetType(List(Of )) Then

            If propertyType.GetGenericArguments.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    Private Function validateListTypes(ByVal prop As PropertyInfo, ByVal list As IEnumerable) As Boolean

        Dim listIsValid As Boolean = True
        ' A list that was never filled (Nothing) holds no invalid item.
        If list Is Nothing Then Return listIsValid
        For Each obj In list

            ' Items that do not derive from AEntityBase are skipped.
            Dim isAssignableFromEntityBase As Boolean = obj.GetType.IsSubclassOf(GetType(AEntityBase))


            If isAssignableFromEntityBase Then
                Dim objectAsEntityBase As AEntityBase = CType(obj, AEntityBase)
                listIsValid = checkValidityAndAddErrors(objectAsEntityBase) And listIsValid
            End If

        Next

        Return listIsValid

    End Function

    ''' <summary>
    ''' The child is validated again on every check, so a change made to it since an earlier
    ''' validation counts, and its current errors are copied.
    ''' </summary>
    Private Function checkValidityAndAddErrors(ByVal baseClass As AEntityBase) As Boolean
        Dim baseIsValid As Boolean = baseClass.IsValid
        _validityErrors.AddRange(baseClass.ValidityErrors)

        Return baseIsValid
    End Function

    ''' <summary>
    ''' Check if a property has been decorated with the [Validation(False)] attribute. 
    ''' If the property has been marked as not needing validation, return false and do not validate.
    ''' Otherwise, it returns true by default
    ''' </summary>
    Private Function ShouldValidate(ByVal prop As PropertyInfo) As Boolean

        ' Inherit True also picks up the attribute from an overridden base property.
        Dim attributes As Object() = prop.GetCustomAttributes(GetType(Validation), True)

        If attributes.Length > 0 Then

            For Each attr As Object In attributes
                Dim val As Validation = CType(attr, Validation)
                ' A single attribute with ShouldValidate False is enough to skip the property.
                If val.ShouldValidate = False Then
                    Return False
                End If
            Next

        End If

        Return True
    End Function

#End Region

End Class
End Namespace
