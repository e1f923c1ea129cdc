' Gives entities a validation pass that combines each entity's own Validate rule with a reflective
' walk over its public properties, so that nested entities and generic lists of entities are
' validated too. Reading IsValid clears the shared error list, runs the subclass's Validate, which
' reports problems through AddErrorMessage, and then checks the children. The messages of each
' invalid child are appended to the parent's list, and ValidityErrors exposes that same list after
' the latest read.
Imports System.Reflection

Public MustInherit Class AEntityBase
    Implements IEntityBase

    Private _isValidated As Boolean = False
    Private _isValid As Boolean = False
    Private _validityErrors As New List(Of String)

    ''' <summary>
    ''' Subclasses return whether their own fields are valid and record each problem with
    ''' AddErrorMessage; child entities are checked by this class, not here.
    ''' </summary>
    Public MustOverride Function Validate() As Boolean Implements IEntityBase.Validate

    Public ReadOnly Property IsValid() As Boolean Implements IEntityBase.IsValid
        Get
            ' Each read of IsValid runs Validate again and walks the children again, with a new
            ' list of errors; nothing is cached for callers of this property.
            _validityErrors.Clear()
            ' Validate runs after the list is cleared, so the messages it adds stay in the result.
            Dim currentValid As Boolean = Me.Validate()
            Dim childrenValid As Boolean = Me.checkChildrensValidity()
            ' Both results are computed before they are combined, so children are checked and
            ' their errors collected even when the entity's own Validate already failed.
            _isValid = currentValid And childrenValid
            Return _isValid
        End Get
    End Property

    Public Sub AddErrorMessage(ByVal message As String, ByVal ParamArray args() As Object) Implements IEntityBase.AddErrorMessage
        Dim formattedMessage As String = String.Empty

        ' With arguments the message is a format string, for example ("Name {0} is missing",
        ' "Title") stores "Name Title is missing"; without arguments it is stored verbatim and
        ' braces are not read as placeholders.
        If (args.Length > 0) Then
            Try
                formattedMessage = String.Format(message, args)

            Catch ex As Exception
                ' A placeholder that has no matching argument, such as "{1}" with a single
                ' argument, makes String.Format throw; the unformatted text is kept so the error
                ' is not lost.
                formattedMessage = message

            End Try
        Else
            formattedMessage = message
        End If

        _validityErrors.Add(formattedMessage)
    End Sub

    Public ReadOnly Property ValidityErrors() As System.Collections.Generic.List(Of String) Implements IEntityBase.ValidityErrors
        Get
            ' Returns the list itself, not a copy, so a caller's changes show here until the next
            ' IsValid read clears it.
            Return _validityErrors
        End Get
    End Property


    Private Function checkChildrensValidity() As Boolean
        Dim childrenValid As Boolean = True

        ' Properties whose type is a generic collection have each item checked. Other properties
        ' whose type implements IEntityBase are checked only when they hold a value that derives
        ' from AEntityBase.
        For Each prop As PropertyInfo In Me.GetType().GetProperties()
            Dim propertyType As Type = prop.PropertyType
            ' The interface is found by name on the declared property type, but the value must
            ' still derive from AEntityBase before it is validated.
            Dim interfaceType As Type = propertyType.GetInterface("IEntityBase")

            ' ValidityErrors is itself a List(Of String) and is taken as a list here, but its
            ' strings are skipped because they don't derive from AEntityBase.
            If (isPropertyAGenericList(prop)) Then
                Dim col As Object = prop.GetValue(Me, Nothing)
                If Not Me.validateListTypes(prop, col) Then childrenValid = False

            ElseIf (interfaceType IsNot Nothing) AndAlso prop.GetValue(Me, Nothing) IsNot Nothing Then
                Dim value = prop.GetValue(Me, Nothing)
                Dim doesInheritAbstract As Boolean = value.GetType.IsSubclassOf(GetType(AEntityBase))

                If (doesInheritAbstract) Then
                    Dim child As AEntityBase = DirectCast(value, AEntityBase)
                    If Not Me.checkValidityAndAddErrors(child) Then
                        childrenValid = False
                    End If
                End If
            End If

        Next

        Return childrenValid
    End Function

    Private Function isPropertyAGenericList(ByVal prop As PropertyInfo) As Boolean
        For Each t As Type In prop.PropertyType.GetInterfaces
            ' The property's own type must carry generic arguments, so a String property is not
            ' treated as a list even though String implements IEnumerable(Of Char).
            Dim isCustomCollection = (t.IsGenericType AndAlso Me.isCollectionType(t.GetGenericTypeDefinition)) AndAlso prop.PropertyType.GetGenericArguments.Count > 0
            If isCustomCollection Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Function isCollectionType(ByVal t As Type) As Boolean
        ' Callers pass an open generic definition, and GetGenericTypeDefinition returns such a
        ' type unchanged, so the checks below compare open definitions.
        Dim target As Type = t.GetGenericTypeDefinition

        If target Is GetType(IEnumerable(Of )) Then
            If target.GetGenericArguments.Count > 0 Then
                Return True
            End If

            Return False
        End If

        If target Is GetType(IList(Of )) Then
            If target.GetGenericArguments.Count > 0 Then
                Return True
            End If

            Return False
        End If

        If target Is GetType(List(Of )) Then
            If target.GetGenericArguments.Count > 0 Then
                Return True
            End If

            Return False
        End If

        Return False
    End Function

    Private Function validateListTypes(ByVal prop As PropertyInfo, ByVal list As System.Collections.IEnumerable) As Boolean
        Dim listType As Type = prop.PropertyType
        Dim allValid As Boolean = True
        ' A list that was never filled (Nothing) holds no invalid item.
        If list Is Nothing Then Return allValid

        For Each obj In list
            Dim doesInheritAbstract As Boolean = obj.GetType.IsSubclassOf(GetType(AEntityBase))

            If (doesInheritAbstract) Then
                Dim child As AEntityBase = DirectCast(obj, AEntityBase)
                If Not Me.checkValidityAndAddErrors(child) Then
                    allValid = False
                End If
            End If
        Next

        Return allValid
    End Function

    Private Function checkValidityAndAddErrors(ByVal baseClass As AEntityBase) As Boolean
        ' The child is validated again on every check, so a change made to it since an earlier
        ' validation counts; an invalid child's errors are copied into this entity.
        If Not baseClass.IsValid Then
            Me._validityErrors.AddRange(baseClass.ValidityErrors)
            Return False
        End If

        Return True
    End Function

    End Class
