' Stand-in for the DevExpress XPO Session (not to be had here): it opens the SQLite file named by
' XpoDefault.ConnectionString with Mono.Data.Sqlite, makes sure the tables exist, keeps one
' object per key (identity map), loads objects with parameterized SELECTs, saves them at once
' (INSERT or UPDATE), really deletes them, and runs the SQL it is given.
Imports DevExpress.Data.Filtering
Imports Mono.Data.Sqlite

Namespace DevExpress.Xpo

    Public Class Session
        Implements IDisposable

        Private ReadOnly _xpoConnectionString As String
        Private _connectionString As String
        Private _connection As SqliteConnection
        Private _disposed As Boolean
        Private ReadOnly _identityMap As New Dictionary(Of Type, Dictionary(Of Object, XPBaseObject))

        ''' <summary>A session on XpoDefault.ConnectionString; the file is opened on first use.</summary>
        Public Sub New()
            _xpoConnectionString = XpoDefault.ConnectionString
        End Sub

        ''' <summary>The open connection; the first open makes the tables of all persistent classes.</summary>
        Friend ReadOnly Property Connection As SqliteConnection
            Get
                If _disposed Then Throw New ObjectDisposedException(NameOf(Session))
                If _connection Is Nothing Then
                    Dim cs As String = Schema.ToSqliteConnectionString(_xpoConnectionString)
                    Dim c As New SqliteConnection(cs)
                    c.Open()
                    Try
                        Schema.EnsureAll(cs, c)
                    Catch
                        c.Dispose()
                        Throw
                    End Try
                    _connectionString = cs
                    _connection = c
                End If
                Return _connection
            End Get
        End Property

        Private Function Prepare(info As ClassInfo) As SqliteConnection
            Dim c = Connection
            Schema.EnsureTable(_connectionString, c, info)
            Return c
        End Function

#Region "Loading"
        Public Function GetObjectByKey(Of T As XPBaseObject)(id As Object) As T
            Return CType(GetObjectByKey(GetType(T), id, False), T)
        End Function

        ''' <summary>alwaysGetFromDb: read the row again even when the object is already in the session.</summary>
        Public Function GetObjectByKey(Of T As XPBaseObject)(id As Object, alwaysGetFromDb As Boolean) As T
            Return CType(GetObjectByKey(GetType(T), id, alwaysGetFromDb), T)
        End Function

        Public Function GetObjectByKey(classType As Type, id As Object) As Object
            Return GetObjectByKey(classType, id, False)
        End Function

        Public Function GetObjectByKey(classType As Type, id As Object, alwaysGetFromDb As Boolean) As Object
            Dim info = ClassInfo.Get(classType)
            Dim p = TryCast(id, XPBaseObject)
            If p IsNot Nothing Then id = p.GetKeyValue()
            Dim key As Object = Nothing
            If id Is Nothing OrElse TypeOf id Is DBNull OrElse Not DbValues.TryConvert(id, info.Key.ValueType, key) Then Return Nothing
            If Not alwaysGetFromDb Then
                Dim found = FromIdentityMap(classType, key)
                If found IsNot Nothing Then Return found
            End If
            Dim parameters As New List(Of KeyValuePair(Of String, Object))
            Dim where As String = DbValues.Quote(info.Key.Column) & " = " & CriteriaOperator.AddParameter(parameters, key)
            Return Query(info, where, parameters, Nothing, 1, alwaysGetFromDb).FirstOrDefault()
        End Function

        ''' <summary>The first object that meets the criteria (Nothing: any object), or Nothing.</summary>
        Public Function FindObject(Of T As XPBaseObject)(criteria As CriteriaOperator) As T
            Return CType(LoadObjects(GetType(T), criteria, Nothing, 1).FirstOrDefault(), T)
        End Function

        Public Function FindObject(classType As Type, criteria As CriteriaOperator) As Object
            Return LoadObjects(classType, criteria, Nothing, 1).FirstOrDefault()
        End Function

        Friend Function LoadObjects(classType As Type, criteria As CriteriaOperator, sorting As IEnumerable(Of SortProperty), top As Integer) As List(Of XPBaseObject)
            Dim info = ClassInfo.Get(classType)
            Dim parameters As New List(Of KeyValuePair(Of String, Object))
            Dim where As String = If(criteria Is Nothing, Nothing, criteria.ToSql(info, parameters))
            Dim order As New List(Of String)
            If sorting IsNot Nothing Then
                For Each sp In sorting
                    ' A sort without a property name does not change the order.
                    If sp Is Nothing OrElse String.IsNullOrWhiteSpace(sp.PropertyName) Then Continue For
                    order.Add(DbValues.Quote(info.GetMember(sp.PropertyName).Column) & If(sp.Direction = DB.SortingDirection.Descending, " DESC", " ASC"))
                Next
            End If
            Return Query(info, where, parameters, If(order.Count = 0, Nothing, String.Join(", ", order)), top, False)
        End Function

        Private Function Query(info As ClassInfo, where As String, parameters As List(Of KeyValuePair(Of String, Object)), orderBy As String, top As Integer, refresh As Boolean) As List(Of XPBaseObject)
            Dim c = Prepare(info)
            Dim sql As String = "SELECT " & String.Join(", ", info.Members.Select(Function(m) DbValues.Quote(m.Column))) & " FROM " & DbValues.Quote(info.Table)
            If Not String.IsNullOrEmpty(where) Then sql &= " WHERE " & where
            If Not String.IsNullOrEmpty(orderBy) Then sql &= " ORDER BY " & orderBy
            If top > 0 Then sql &= " LIMIT " & top.ToString(Globalization.CultureInfo.InvariantCulture)

            ' All rows are read before any object is made, because filling references runs
            ' further queries.
            Dim rows As New List(Of Object())
            Using cmd = c.CreateCommand()
                cmd.CommandText = sql
                For Each kv In parameters
                    cmd.Parameters.AddWithValue(kv.Key, kv.Value)
                Next
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim row(info.Members.Count - 1) As Object
                        For i As Integer = 0 To row.Length - 1
                            row(i) = ReadValue(r, i)
                        Next
                        rows.Add(row)
                    End While
                End Using
            End Using

            Dim result As New List(Of XPBaseObject)
            For Each row In rows
                Dim key As Object = DbValues.Convert(row(0), info.Key.ValueType)
                Dim obj = FromIdentityMap(info.Type, key)
                If obj Is Nothing Then
                    obj = CType(Activator.CreateInstance(info.Type, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic, Nothing, New Object() {Me}, Nothing), XPBaseObject)
                    AddToIdentityMap(info.Type, key, obj) ' before filling, so references back to it resolve
                    Fill(info, obj, row)
                ElseIf refresh Then
                    Fill(info, obj, row)
                End If
                obj.MarkStored(key)
                result.Add(obj)
            Next
            Return result
        End Function

        Private Shared Function ReadValue(r As SqliteDataReader, i As Integer) As Object
            If r.IsDBNull(i) Then Return Nothing
            Try
                Return r.GetValue(i)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                ' A stored value that does not fit the declared type: hand over the raw text.
                Return r.GetString(i)
            End Try
        End Function

        Private Sub Fill(info As ClassInfo, obj As XPBaseObject, row As Object())
            For i As Integer = 0 To info.Members.Count - 1
                Dim m = info.Members(i)
                Dim value As Object
                If m.IsReference Then
                    value = If(row(i) Is Nothing, Nothing, GetObjectByKey(m.ReferenceType, row(i), False))
                Else
                    value = DbValues.Convert(row(i), m.Property.PropertyType)
                End If
                m.Property.SetValue(obj, value, Nothing)
            Next
        End Sub

        Private Function FromIdentityMap(t As Type, key As Object) As XPBaseObject
            Dim map As Dictionary(Of Object, XPBaseObject) = Nothing
            Dim obj As XPBaseObject = Nothing
            If key IsNot Nothing AndAlso _identityMap.TryGetValue(t, map) AndAlso map.TryGetValue(key, obj) Then Return obj
            Return Nothing
        End Function

        Private Sub AddToIdentityMap(t As Type, key As Object, obj As XPBaseObject)
            Dim map As Dictionary(Of Object, XPBaseObject) = Nothing
            If Not _identityMap.TryGetValue(t, map) Then
                map = New Dictionary(Of Object, XPBaseObject)
                _identityMap(t) = map
            End If
            map(key) = obj
        End Sub

        Private Sub RemoveFromIdentityMap(t As Type, key As Object, obj As XPBaseObject)
            Dim map As Dictionary(Of Object, XPBaseObject) = Nothing
            Dim current As XPBaseObject = Nothing
            If key IsNot Nothing AndAlso _identityMap.TryGetValue(t, map) AndAlso map.TryGetValue(key, current) AndAlso current Is obj Then map.Remove(key)
        End Sub
#End Region

#Region "Saving and deleting"
        Friend Sub SaveObject(obj As XPBaseObject)
            SaveObject(obj, New HashSet(Of XPBaseObject))
        End Sub

        Private Sub SaveObject(obj As XPBaseObject, saving As HashSet(Of XPBaseObject))
            If Not saving.Add(obj) Then Return
            Dim info = ClassInfo.Get(obj.GetType())
            ' New objects it refers to are saved first, so their keys exist.
            For Each m In info.Members
                If m.IsReference Then
                    Dim target = TryCast(m.Property.GetValue(obj, Nothing), XPBaseObject)
                    If target IsNot Nothing AndAlso target.IsNewObject Then target.Session.SaveObject(target, saving)
                End If
            Next
            Dim c = Prepare(info)
            If info.AutoKey AndAlso info.Key.ValueType Is GetType(Guid) AndAlso Guid.Empty.Equals(info.Key.Property.GetValue(obj, Nothing)) Then
                info.Key.Property.SetValue(obj, Guid.NewGuid(), Nothing)
            End If

            If Not obj.IsNewObject Then
                Dim sets As New List(Of String)
                Using cmd = c.CreateCommand()
                    For Each m In info.Members
                        If m Is info.Key AndAlso info.IsDatabaseGeneratedKey Then Continue For
                        sets.Add(DbValues.Quote(m.Column) & " = @p" & sets.Count.ToString())
                        cmd.Parameters.AddWithValue("@p" & (sets.Count - 1).ToString(), DbValues.ToParameter(m.Property.GetValue(obj, Nothing)))
                    Next
                    cmd.Parameters.AddWithValue("@key", DbValues.ToParameter(obj.StoredKey))
                    cmd.CommandText = "UPDATE " & DbValues.Quote(info.Table) & " SET " & String.Join(", ", sets) & " WHERE " & DbValues.Quote(info.Key.Column) & " = @key"
                    If cmd.ExecuteNonQuery() > 0 Then
                        Dim newKey As Object = info.Key.Property.GetValue(obj, Nothing)
                        If Not Object.Equals(newKey, obj.StoredKey) Then RemoveFromIdentityMap(info.Type, obj.StoredKey, obj)
                        AddToIdentityMap(info.Type, newKey, obj)
                        obj.MarkStored(newKey)
                        Return
                    End If
                End Using
                ' The row is gone (deleted elsewhere): write it again.
            End If

            Using cmd = c.CreateCommand()
                Dim cols As New List(Of String), names As New List(Of String)
                For Each m In info.Members
                    If m Is info.Key AndAlso info.IsDatabaseGeneratedKey Then Continue For
                    Dim name As String = "@p" & names.Count.ToString()
                    cols.Add(DbValues.Quote(m.Column))
                    names.Add(name)
                    cmd.Parameters.AddWithValue(name, DbValues.ToParameter(m.Property.GetValue(obj, Nothing)))
                Next
                If cols.Count = 0 Then
                    cmd.CommandText = "INSERT INTO " & DbValues.Quote(info.Table) & " DEFAULT VALUES"
                Else
                    cmd.CommandText = "INSERT INTO " & DbValues.Quote(info.Table) & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", names) & ")"
                End If
                cmd.ExecuteNonQuery()
            End Using
            If info.IsDatabaseGeneratedKey Then
                Using cmd = c.CreateCommand()
                    cmd.CommandText = "SELECT last_insert_rowid()"
                    info.Key.Property.SetValue(obj, DbValues.Convert(cmd.ExecuteScalar(), info.Key.Property.PropertyType), Nothing)
                End Using
            End If
            Dim key As Object = info.Key.Property.GetValue(obj, Nothing)
            AddToIdentityMap(info.Type, key, obj)
            obj.MarkStored(key)
        End Sub

        Friend Sub DeleteObject(obj As XPBaseObject)
            Dim info = ClassInfo.Get(obj.GetType())
            If Not obj.IsNewObject Then
                Dim c = Prepare(info)
                Using cmd = c.CreateCommand()
                    cmd.CommandText = "DELETE FROM " & DbValues.Quote(info.Table) & " WHERE " & DbValues.Quote(info.Key.Column) & " = @key"
                    cmd.Parameters.AddWithValue("@key", DbValues.ToParameter(obj.StoredKey))
                    cmd.ExecuteNonQuery()
                End Using
                RemoveFromIdentityMap(info.Type, obj.StoredKey, obj)
            End If
            obj.MarkDeleted()
        End Sub
#End Region

        ''' <summary>Runs sql as given; parameter i is "@" + parameterNames(i) with parameterValues(i).</summary>
        Public Function ExecuteNonQuery(sql As String, parameterNames As String(), parameterValues As Object()) As Integer
            Using cmd = Connection.CreateCommand()
                cmd.CommandText = sql
                If parameterNames IsNot Nothing Then
                    For i As Integer = 0 To parameterNames.Length - 1
                        Dim name As String = parameterNames(i)
                        If Not (name.StartsWith("@") OrElse name.StartsWith(":") OrElse name.StartsWith("$")) Then name = "@" & name
                        Dim value As Object = If(parameterValues IsNot Nothing AndAlso i < parameterValues.Length, parameterValues(i), Nothing)
                        cmd.Parameters.AddWithValue(name, DbValues.ToParameter(value))
                    Next
                End If
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteNonQuery(sql As String) As Integer
            Return ExecuteNonQuery(sql, Nothing, Nothing)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If _disposed Then Return
            _disposed = True
            _identityMap.Clear()
            If _connection IsNot Nothing Then
                _connection.Dispose()
                _connection = Nothing
            End If
        End Sub
    End Class
End Namespace
