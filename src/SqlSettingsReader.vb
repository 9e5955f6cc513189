' Reads typed settings stored as raw bytes in SQL Server, opening a fresh connection from
' AppConfig.GetStoreConnection().ADO_CNSTR() on each lookup. The typed readers pass a key to
' ReadSettingValue, or a key plus a Guid to ReadSettingValueByGuid for decimals, and get back one
' column of the first matching row, or Nothing when no row matches. On Nothing they return the
' caller's default; otherwise they cast the value to Byte() and decode it with BitConverter,
' UTF-8, DateTime.FromBinary or DecimalConverter.
Imports System.Data.SqlClient
Imports System.Text

Public NotInheritable Class SqlSettingsReader

    ''' <summary>
    ''' Runs the table-supplied query with the key bound as an NVarChar parameter and returns the
    ''' named column of the first row. Returning from inside both Using blocks reads the value
    ''' before the command is disposed and the connection closed.
    ''' </summary>
    Friend Shared Function ReadSettingValue(ByVal key As String, ByRef value As Object) As Object
        Using conn As New SqlConnection(AppConfig.GetStoreConnection().ADO_CNSTR())
            conn.Open()
            Using cmd As New SqlCommand(StringTable.aba(-890353744))
                cmd.Connection = conn
                Dim keyParam As New SqlParameter(StringTable.aba(-890353690), SqlDbType.NVarChar)
                keyParam.Value = key
                cmd.Parameters.Add(keyParam)
                ' SingleRow tells the provider that only the first row is wanted, so any further
                ' matches are never read.
                Dim reader As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                If reader.Read() Then
                    Return reader(StringTable.aba(-890353670))
                End If
                Return Nothing
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Same lookup as ReadSettingValue, with a second parameter of type UniqueIdentifier bound to
    ''' id for the table-supplied query.
    ''' </summary>
    Friend Shared Function ReadSettingValueByGuid(ByVal key As String, ByRef value As Object, ByVal id As Guid) As Object
        Using conn As New SqlConnection(AppConfig.GetStoreConnection().ADO_CNSTR())
            conn.Open()
            Using cmd As New SqlCommand(StringTable.aba(-890354161))
                cmd.Connection = conn
                Dim keyParam As New SqlParameter(StringTable.aba(-890353690), SqlDbType.NVarChar)
                keyParam.Value = key
                Dim idParam As New SqlParameter(StringTable.aba(-890354104), SqlDbType.UniqueIdentifier)
                idParam.Value = id
                cmd.Parameters.AddRange(New SqlParameter() {keyParam, idParam})
                Dim reader As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                If reader.Read() Then
                    Return reader(StringTable.aba(-890353670))
                End If
                Return Nothing
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Only a missing row yields defaultValue. A row whose column is SQL NULL comes back as
    ''' DBNull.Value, and the DirectCast to Byte() then throws InvalidCastException; the same holds
    ''' for every typed reader below.
    ''' </summary>
    Friend Shared Function ReadBool(ByVal key As String, ByRef defaultValue As Boolean) As Boolean
        Dim dummy As Object = New Object()
        Dim raw As Object = ReadSettingValue(key, dummy)
        If raw Is Nothing Then
            Return defaultValue
        Else
            ' ToBoolean looks only at byte 0, so any nonzero value reads as True: stored {1} and
            ' {255} both give True.
            Return BitConverter.ToBoolean(DirectCast(raw, Byte()), 0)
        End If
    End Function

    Friend Shared Function ReadString(ByVal key As String, ByRef defaultValue As String) As String
        Dim dummy As Object = New Object()
        Dim raw As Object = ReadSettingValue(key, dummy)
        If raw Is Nothing Then
            Return defaultValue
        Else
            ' The whole array is decoded as UTF-8, so an empty array gives an empty string, not
            ' the default.
            Return New UTF8Encoding().GetString(DirectCast(raw, Byte()))
        End If
    End Function

    Friend Shared Function ReadShort(ByVal key As String, ByRef defaultValue As Short) As Short
        Dim dummy As Object = New Object()
        Dim raw As Object = ReadSettingValue(key, dummy)
        If raw Is Nothing Then
            Return defaultValue
        Else
            ' Reads the first two bytes in platform byte order. Extra bytes are ignored, and fewer
            ' than two throw ArgumentException.
            Return BitConverter.ToInt16(DirectCast(raw, Byte()), 0)
        End If
    End Function

    Friend Shared Function ReadInt(ByVal key As String, ByRef defaultValue As Integer) As Integer
        Dim dummy As Object = New Object()
        Dim raw As Object = ReadSettingValue(key, dummy)
        If raw Is Nothing Then
            Return defaultValue
        Else
            ' Same rule with four bytes: on little-endian hardware {1,0,0,0} reads as 1.
            Return BitConverter.ToInt32(DirectCast(raw, Byte()), 0)
        End If
    End Function

    Friend Shared Function ReadDateTime(ByVal key As String, ByRef defaultValue As DateTime) As DateTime
        Dim dummy As Object = New Object()
        Dim raw As Object = ReadSettingValue(key, dummy)
        If raw Is Nothing Then
            Return defaultValue
        Else
            ' The first eight bytes form the Int64 that DateTime.FromBinary expects, which carries
            ' the Kind along with the ticks.
            Return DateTime.FromBinary(BitConverter.ToInt64(DirectCast(raw, Byte()), 0))
        End If
    End Function

    Friend Shared Function ReadDecimal(ByVal key As String, ByRef defaultValue As Decimal, ByVal id As Guid) As Decimal
        Dim dummy As Object = New Object()
        ' Decimals are looked up with the extra Guid. Their bytes must be exactly the 16 that
        ' DecimalConverter.DecimalToBytes produces, or BytesToDecimal throws.
        Dim raw As Object = ReadSettingValueByGuid(key, dummy, id)
        If raw Is Nothing Then
            Return defaultValue
        Else
            Return DecimalConverter.BytesToDecimal(DirectCast(raw, Byte()))
        End If
    End Function

    Friend Shared Function ReadGuid(ByVal key As String, ByRef defaultValue As Guid) As Guid
        Dim dummy As Object = New Object()
        Dim raw As Object = ReadSettingValue(key, dummy)
        If raw Is Nothing Then
            Return defaultValue
        Else
            Dim encoding As New UTF8Encoding()
            ' The bytes hold the Guid's text form rather than its 16 raw bytes. That text is
            ' parsed by the Guid(String) constructor, which throws FormatException for
            ' unrecognised text.
            Return New Guid(encoding.GetString(DirectCast(raw, Byte())))
        End If
    End Function

End Class
