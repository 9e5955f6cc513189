' Stand-in for DevExpress.Data.Filtering (part of XPO, not to be had here): the criteria the
' program builds (Parse of "name=?", BinaryOperator, BetweenOperator), turned into a SQL WHERE
' clause with the values passed as parameters.
Imports DevExpress.Xpo

Namespace DevExpress.Data.Filtering

    Public MustInherit Class CriteriaOperator
        ''' <summary>"name=?" with its value; a blank text gives Nothing, meaning no criteria.</summary>
        Public Shared Function Parse(criteria As String, ParamArray parameters As Object()) As CriteriaOperator
            If criteria = "" Then Return Nothing
            Return New BinaryOperator(criteria.Substring(0, criteria.IndexOf("="c)), parameters(0))
        End Function

        ''' <summary>The WHERE condition; values go to parameters as (name, value).</summary>
        Friend MustOverride Function ToSql(info As ClassInfo, parameters As List(Of KeyValuePair(Of String, Object))) As String

        Friend Shared Function AddParameter(parameters As List(Of KeyValuePair(Of String, Object)), value As Object) As String
            Dim name As String = "@c" & parameters.Count.ToString()
            parameters.Add(New KeyValuePair(Of String, Object)(name, DbValues.ToParameter(value)))
            Return name
        End Function
    End Class

    ''' <summary>The property equals the value.</summary>
    Public Class BinaryOperator
        Inherits CriteriaOperator

        Private ReadOnly _propertyName As String
        Private ReadOnly _value As Object

        Public Sub New(propertyName As String, value As Object)
            _propertyName = propertyName
            _value = value
        End Sub

        ''' <summary>
        ''' The value is taken as the column's type (a persistent object as its key, text as a
        ''' Guid); a value that cannot be one matches nothing, and Nothing matches NULL.
        ''' </summary>
        Friend Overrides Function ToSql(info As ClassInfo, parameters As List(Of KeyValuePair(Of String, Object))) As String
            Dim member = info.GetMember(_propertyName)
            Dim col As String = DbValues.Quote(member.Column)
            If _value Is Nothing Then Return col & " IS NULL"
            Dim v As Object = DbValues.ToParameter(_value)
            Try
                v = DbValues.Convert(v, member.ValueType)
            Catch ex As FormatException
                Return "1=0"
            End Try
            Return col & " = " & AddParameter(parameters, v)
        End Function
    End Class

    ''' <summary>The property lies between the two values, both ends included.</summary>
    Public Class BetweenOperator
        Inherits CriteriaOperator

        Private ReadOnly _propertyName As String
        Private ReadOnly _beginValue As Object
        Private ReadOnly _endValue As Object

        Public Sub New(propertyName As String, beginValue As Object, endValue As Object)
            _propertyName = propertyName
            _beginValue = beginValue
            _endValue = endValue
        End Sub

        Friend Overrides Function ToSql(info As ClassInfo, parameters As List(Of KeyValuePair(Of String, Object))) As String
            Return DbValues.Quote(info.GetMember(_propertyName).Column) & " BETWEEN " & AddParameter(parameters, _beginValue) & " AND " & AddParameter(parameters, _endValue)
        End Function
    End Class
End Namespace
