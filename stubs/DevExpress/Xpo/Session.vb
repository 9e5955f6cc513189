' Stand-in for the DevExpress XPO Session (not to be had here): it opens the SQLite file named by
' XpoDefault.ConnectionString with Mono.Data.Sqlite, makes sure the tables exist, keeps one
' object per key (identity map), loads objects with parameterized SELECTs, saves them at once
' (INSERT or UPDATE), really deletes them, and runs the SQL it is given.
Imports DevExpress.Data.Filtering
Imports Mono.Data.Sqlite

Namespace DevExpress.Xpo

    Public Class Session
        Implements IDisposable

        Private _connection As SqliteConnection
        Private ReadOnly _identityMap As New Dictionary(Of Type, Dictionary(Of Object, XPBaseObject))

        ''' <summary>The open connection; the first use opens it and makes the tables.</summary>
        Private ReadOnly Property Connection As SqliteConnection
            Get
                If _connection Is Nothing Then
                    _connection = New SqliteConnection(Schema.ToSqliteConnectionString(XpoDefault.ConnectionString))
                    _connection.Open()
                    Schema.EnsureAll(_connection)
                End If
                Return _connection
            End Get
        End Property

#Region "Loading"
        Public Function GetObjectByKey(Of T As XPBaseObject)(id As Object) As T
            Return CType(GetObjectByKey(GetType(T), id, False), T)
        End Function

        ''' <summary>alwaysGetFromDb: read the row again even when the object is already in the session.</summary>
        Public Function GetObjectByKey(Of T As XPBaseObject)(id As Object, alwaysGetFromDb As Boolean) As T
            Return CType(GetObjectByKey(GetType(T), id, alwaysGetFromDb), T)
        End Function

        Private Function GetObjectByKey(classType As Type, id As Object, alwaysGetFromDb As Boolean) As XPBaseObject
            Dim info = ClassInfo.Get(classType)
            Dim key As Object = DbValues.Convert(id, info.Key.ValueType)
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
            Return CType(LoadObjects(GetType(T), criteria, Enumerable.Empty(Of SortProperty)(), 1).FirstOrDefault(), T)
        End Function

        Friend Function LoadObjects(classType As Type, criteria As CriteriaOperator, sorting As IEnumerable(Of SortProperty), top As Integer) As List(Of XPBaseObject)
            Dim info = ClassInfo.Get(classType)
            Dim parameters As New List(Of KeyValuePair(Of String, Object))
            Dim where As String = criteria?.ToSql(info, parameters)
            ' A sort without a property name does not change the order.
            Dim order As IEnumerable(Of String) =
                sorting.Where(Function(sp) sp.PropertyName <> "").
                Select(Function(sp) DbValues.Quote(info.GetMember(sp.PropertyName).Column) & If(sp.Direction = DB.SortingDirection.Descending, " DESC", " ASC"))
            Return Query(info, where, parameters, String.Join(", ", order), top, False)
        End Function

        Private Function Query(info As ClassInfo, where As String, parameters As List(Of KeyValuePair(Of String, Object)), orderBy As String, top As Integer, refresh As Boolean) As List(Of XPBaseObject)
            Dim sql As String = "SELECT " & String.Join(", ", info.Members.Select(Function(m) DbValues.Quote(m.Column))) & " FROM " & DbValues.Quote(info.Table)
            If Not String.IsNullOrEmpty(where) Then sql &= " WHERE " & where
            If Not String.IsNullOrEmpty(orderBy) Then sql &= " ORDER BY " & orderBy
            If top > 0 Then sql &= " LIMIT " & top.ToString()

            ' All rows are read before any object is made, because filling references runs
            ' further queries.
            Dim rows As New List(Of Object())
            Using cmd = Connection.CreateCommand()
                cmd.CommandText = sql
                For Each kv In parameters
                    cmd.Parameters.AddWithValue(kv.Key, kv.Value)
                Next
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim row(info.Members.Count - 1) As Object
                        For i As Integer = 0 To row.Length - 1
                            row(i) = If(r.IsDBNull(i), Nothing, r.GetValue(i))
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
                    obj = CType(Activator.CreateInstance(info.Type, Me), XPBaseObject)
                    AddToIdentityMap(info.Type, key, obj) ' before filling, so references back to it resolve
                    Fill(info, obj, row)
                ElseIf refresh Then
                    Fill(info, obj, row)
                End If
                obj.IsNewObject = False
                result.Add(obj)
            Next
            Return result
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
            If _identityMap.TryGetValue(t, map) AndAlso map.TryGetValue(key, obj) Then Return obj
            Return Nothing
        End Function

        Private Sub AddToIdentityMap(t As Type, key As Object, obj As XPBaseObject)
            If Not _identityMap.ContainsKey(t) Then _identityMap(t) = New Dictionary(Of Object, XPBaseObject)
            _identityMap(t)(key) = obj
        End Sub
#End Region

#Region "Saving and deleting"
        ''' <summary>Writes the object at once: INSERT when new, UPDATE otherwise.</summary>
        Friend Sub SaveObject(obj As XPBaseObject)
            Dim info = ClassInfo.Get(obj.GetType())
            Dim key As Object = obj.GetKeyValue()
            Using cmd = Connection.CreateCommand()
                Dim cols As New List(Of String)
                For Each m In info.Members
                    If m Is info.Key AndAlso info.IsDatabaseGeneratedKey Then Continue For
                    cols.Add(DbValues.Quote(m.Column))
                    cmd.Parameters.AddWithValue("@p" & cmd.Parameters.Count.ToString(), DbValues.ToParameter(m.Property.GetValue(obj, Nothing)))
                Next
                Dim names = Enumerable.Range(0, cols.Count).Select(Function(i) "@p" & i.ToString())
                If obj.IsNewObject Then
                    cmd.CommandText = "INSERT INTO " & DbValues.Quote(info.Table) & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", names) & ")"
                Else
                    cmd.Parameters.AddWithValue("@key", key)
                    cmd.CommandText = "UPDATE " & DbValues.Quote(info.Table) & " SET " & String.Join(", ", cols.Zip(names, Function(c, n) c & " = " & n)) & " WHERE " & DbValues.Quote(info.Key.Column) & " = @key"
                End If
                cmd.ExecuteNonQuery()
            End Using
            If obj.IsNewObject AndAlso info.IsDatabaseGeneratedKey Then
                Using cmd = Connection.CreateCommand()
                    cmd.CommandText = "SELECT last_insert_rowid()"
                    key = DbValues.Convert(cmd.ExecuteScalar(), info.Key.ValueType)
                    info.Key.Property.SetValue(obj, key, Nothing)
                End Using
            End If
            AddToIdentityMap(info.Type, key, obj)
            obj.IsNewObject = False
        End Sub

        ''' <summary>Deletes the row at once.</summary>
        Friend Sub DeleteObject(obj As XPBaseObject)
            Dim info = ClassInfo.Get(obj.GetType())
            Dim key As Object = obj.GetKeyValue()
            Using cmd = Connection.CreateCommand()
                cmd.CommandText = "DELETE FROM " & DbValues.Quote(info.Table) & " WHERE " & DbValues.Quote(info.Key.Column) & " = @key"
                cmd.Parameters.AddWithValue("@key", key)
                cmd.ExecuteNonQuery()
            End Using
            _identityMap(info.Type).Remove(key)
        End Sub
#End Region

        ''' <summary>Runs sql as given; parameter i is "@" + parameterNames(i) with parameterValues(i).</summary>
        Public Function ExecuteNonQuery(sql As String, parameterNames As String(), parameterValues As Object()) As Integer
            Using cmd = Connection.CreateCommand()
                cmd.CommandText = sql
                For i As Integer = 0 To parameterNames.Length - 1
                    cmd.Parameters.AddWithValue("@" & parameterNames(i), DbValues.ToParameter(parameterValues(i)))
                Next
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _connection?.Dispose()
        End Sub
    End Class
End Namespace
