' Stand-in for DevExpress.Data.Filtering (part of XPO, not to be had here): the criteria the
' program builds (Parse of "name=?", BinaryOperator, BetweenOperator), turned into a SQL WHERE
' clause with the values passed as parameters.
Imports System.Text.RegularExpressions
Imports DevExpress.Xpo

Namespace DevExpress.Data.Filtering

    Public MustInherit Class CriteriaOperator
        Private Shared ReadOnly simpleForm As New Regex("^\s*\[?([A-Za-z_][A-Za-z0-9_]*)\]?\s*(=|==|<>|!=|<=|>=|<|>)\s*\?\s*$")

        ''' <summary>
        ''' Supports "name op ?" (op one of = &lt;&gt; &lt; &gt; &lt;= &gt;=) with one value. A blank text
        ''' gives Nothing, meaning no criteria.
        ''' </summary>
        Public Shared Function Parse(criteria As String, ParamArray parameters As Object()) As CriteriaOperator
            If String.IsNullOrWhiteSpace(criteria) Then Return Nothing
            Dim m As Match = simpleForm.Match(criteria)
            If Not m.Success Then
                Throw New NotSupportedException("This XPO stand-in only parses criteria of the form ""name=?"": " & criteria)
            End If
            If parameters Is Nothing OrElse parameters.Length < 1 Then
                Throw New ArgumentException("The criteria """ & criteria & """ needs one parameter value.")
            End If
            Dim op As BinaryOperatorType
            Select Case m.Groups(2).Value
                Case "=", "==" : op = BinaryOperatorType.Equal
                Case "<>", "!=" : op = BinaryOperatorType.NotEqual
                Case "<" : op = BinaryOperatorType.Less
                Case ">" : op = BinaryOperatorType.Greater
                Case "<=" : op = BinaryOperatorType.LessOrEqual
                Case Else : op = BinaryOperatorType.GreaterOrEqual
            End Select
            Return New BinaryOperator(m.Groups(1).Value, parameters(0), op)
        End Function

        ''' <summary>The WHERE condition; values go to parameters as (name, value).</summary>
        Friend MustOverride Function ToSql(info As ClassInfo, parameters As List(Of KeyValuePair(Of String, Object))) As String

        Friend Shared Function AddParameter(parameters As List(Of KeyValuePair(Of String, Object)), value As Object) As String
            Dim name As String = "@c" & parameters.Count.ToString()
            parameters.Add(New KeyValuePair(Of String, Object)(name, DbValues.ToParameter(value)))
            Return name
        End Function

        ''' <summary>
        ''' A criteria value as the column's type (a persistent object as its key, "text" as a Guid
        ''' ...). False when it cannot be one, so the condition matches nothing.
        ''' </summary>
        Friend Shared Function ColumnValue(member As PersistentMember, value As Object, ByRef result As Object) As Boolean
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                result = Nothing
                Return True
            End If
            Dim p = TryCast(value, XPBaseObject)
            If p IsNot Nothing Then value = p.GetKeyValue()
            Return DbValues.TryConvert(value, member.ValueType, result)
        End Function
    End Class

    Public Enum BinaryOperatorType
        Equal
        NotEqual
        Greater
        Less
        LessOrEqual
        GreaterOrEqual
    End Enum

    ''' <summary>Compares a property with a value (equality by default).</summary>
    Public Class BinaryOperator
        Inherits CriteriaOperator

        Public Sub New(propertyName As String, value As Object)
            Me.New(propertyName, value, BinaryOperatorType.Equal)
        End Sub

        Public Sub New(propertyName As String, value As Object, type As BinaryOperatorType)
            Me.PropertyName = propertyName
            Me.Value = value
            Me.OperatorType = type
        End Sub

        Public ReadOnly Property PropertyName As String
        Public ReadOnly Property Value As Object
        Public ReadOnly Property OperatorType As BinaryOperatorType

        Friend Overrides Function ToSql(info As ClassInfo, parameters As List(Of KeyValuePair(Of String, Object))) As String
            Dim member = info.GetMember(PropertyName)
            Dim col As String = DbValues.Quote(member.Column)
            Dim v As Object = Nothing
            If Not ColumnValue(member, Value, v) Then Return If(OperatorType = BinaryOperatorType.NotEqual, "1=1", "1=0")
            If v Is Nothing Then
                If OperatorType = BinaryOperatorType.Equal Then Return col & " IS NULL"
                If OperatorType = BinaryOperatorType.NotEqual Then Return col & " IS NOT NULL"
                Return "1=0"
            End If
            Dim op As String
            Select Case OperatorType
                Case BinaryOperatorType.Equal : op = " = "
                Case BinaryOperatorType.NotEqual : op = " <> "
                Case BinaryOperatorType.Greater : op = " > "
                Case BinaryOperatorType.Less : op = " < "
                Case BinaryOperatorType.LessOrEqual : op = " <= "
                Case Else : op = " >= "
            End Select
            Return col & op & AddParameter(parameters, v)
        End Function

        Public Overrides Function ToString() As String
            Return String.Format("[{0}] {1} {2}", PropertyName, OperatorType, Value)
        End Function
    End Class

    ''' <summary>The property lies between the two values, both ends included.</summary>
    Public Class BetweenOperator
        Inherits CriteriaOperator

        Public Sub New(propertyName As String, beginValue As Object, endValue As Object)
            Me.PropertyName = propertyName
            Me.BeginValue = beginValue
            Me.EndValue = endValue
        End Sub

        Public ReadOnly Property PropertyName As String
        Public ReadOnly Property BeginValue As Object
        Public ReadOnly Property EndValue As Object

        Friend Overrides Function ToSql(info As ClassInfo, parameters As List(Of KeyValuePair(Of String, Object))) As String
            Dim member = info.GetMember(PropertyName)
            Dim b As Object = Nothing, e As Object = Nothing
            If Not ColumnValue(member, BeginValue, b) OrElse Not ColumnValue(member, EndValue, e) OrElse b Is Nothing OrElse e Is Nothing Then
                Return "1=0"
            End If
            Return DbValues.Quote(member.Column) & " BETWEEN " & AddParameter(parameters, b) & " AND " & AddParameter(parameters, e)
        End Function

        Public Overrides Function ToString() As String
            Return String.Format("[{0}] Between({1}, {2})", PropertyName, BeginValue, EndValue)
        End Function
    End Class
End Namespace
