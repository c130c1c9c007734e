' Stand-in for Enterprise Library Validation (Microsoft.Practices.EnterpriseLibrary.Validation): runs the
' self-validation methods that a target's class declares. Written from its callers in this repository;
' not the published library.
Imports System.Reflection

Namespace EnterpriseLibrary.Validation

    Public NotInheritable Class Validation

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Calls every method of the target marked SelfValidation with one results list; Nothing is valid.
        ''' </summary>
        Public Shared Function Validate(Of T)(ByVal target As T) As ValidationResults
            Dim results As New ValidationResults()
            If target IsNot Nothing Then
                For Each method As MethodInfo In target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                    ' Only methods marked SelfValidation run in this stub, and the class needs no
                    ' HasSelfValidation mark. Enterprise Library also applies the validator
                    ' attributes and configuration of the type, and it calls self-validation
                    ' methods only on classes marked HasSelfValidation.
                    If method.IsDefined(GetType(Validators.SelfValidationAttribute), True) Then
                        method.Invoke(target, New Object() {results})
                    End If
                Next
            End If
            Return results
        End Function

    End Class

    Public Class ValidationResults
        Implements IEnumerable(Of ValidationResult)

        Private ReadOnly _results As New List(Of ValidationResult)

        Public Sub AddResult(ByVal result As ValidationResult)
            _results.Add(result)
        End Sub

        Public ReadOnly Property IsValid() As Boolean
            Get
                Return _results.Count = 0
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of ValidationResult) Implements IEnumerable(Of ValidationResult).GetEnumerator
            Return _results.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class ValidationResult
        Private ReadOnly _message As String
        Private ReadOnly _target As Object
        Private ReadOnly _key As String
        Private ReadOnly _tag As String
        Private ReadOnly _validator As Object

        Public Sub New(ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Object)
            _message = message
            _target = target
            _key = key
            _tag = tag
            _validator = validator
        End Sub

        Public ReadOnly Property Message() As String
            Get
                Return _message
            End Get
        End Property

        Public ReadOnly Property Target() As Object
            Get
                Return _target
            End Get
        End Property

        Public ReadOnly Property Key() As String
            Get
                Return _key
            End Get
        End Property

        Public ReadOnly Property Tag() As String
            Get
                Return _tag
            End Get
        End Property

        Public ReadOnly Property Validator() As Object
            Get
                Return _validator
            End Get
        End Property
    End Class

End Namespace

Namespace EnterpriseLibrary.Validation.Validators

    ''' <summary>
    ''' Marks a method Sub(results As ValidationResults) that checks its own object.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Method)> _
    Public NotInheritable Class SelfValidationAttribute
        Inherits Attribute
    End Class

End Namespace
