' Stand-in for DevExpress XPO (not to be had here): attributes, XpoDefault, the class metadata
' (which properties of a persistent class are stored, and in which table and columns), value
' conversion, and the creation of the tables in the SQLite file through Mono.Data.Sqlite.
Imports System.Globalization
Imports System.Reflection
Imports Mono.Data.Sqlite

Namespace DevExpress.Xpo.DB
    Public Enum SortingDirection
        Ascending = 0
        Descending = 1
    End Enum
End Namespace

Namespace DevExpress.Xpo.DB.Exceptions
    ''' <summary>The data store's schema does not match the persistent classes.</summary>
    Public Class SchemaCorrectionNeededException
        Inherits Exception
        Public Sub New()
            MyBase.New("The database schema needs to be corrected.")
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class
End Namespace

Namespace DevExpress.Xpo

    ''' <summary>On a class: its table name. On a property: its column name.</summary>
    <AttributeUsage(AttributeTargets.Class Or AttributeTargets.Property, Inherited:=True)>
    Public NotInheritable Class PersistentAttribute
        Inherits Attribute
        Public Sub New()
        End Sub
        Public Sub New(mapTo As String)
            Me.MapTo = mapTo
        End Sub
        Public ReadOnly Property MapTo As String
    End Class

    ''' <summary>Marks the key property; autoGenerate: an Integer/Long key comes from the database,
    ''' an empty Guid key gets a new Guid when first saved.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class KeyAttribute
        Inherits Attribute
        Public Sub New()
        End Sub
        Public Sub New(autoGenerate As Boolean)
            Me.AutoGenerate = autoGenerate
        End Sub
        Public ReadOnly Property AutoGenerate As Boolean
    End Class

    ''' <summary>The property is not stored.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class NonPersistentAttribute
        Inherits Attribute
    End Class

    Public NotInheritable Class XpoDefault
        Private Sub New()
        End Sub
        ''' <summary>"XpoProvider=SQLite;Data Source=path" (the XpoProvider part is optional).</summary>
        Public Shared Property ConnectionString As String
    End Class

    ''' <summary>One stored property: a column of the class's table.</summary>
    Friend NotInheritable Class PersistentMember
        Public Property [Property] As PropertyInfo
        Public Property Column As String
        ''' <summary>The .NET type kept in the column (for a reference: the referenced key type).</summary>
        Public Property ValueType As Type
        ''' <summary>Set when the property holds another persistent object.</summary>
        Public Property ReferenceType As Type
        Public ReadOnly Property Name As String
            Get
                Return [Property].Name
            End Get
        End Property
        Public ReadOnly Property IsReference As Boolean
            Get
                Return ReferenceType IsNot Nothing
            End Get
        End Property
    End Class

    ''' <summary>What is stored for one persistent class, found by reflection once per type.</summary>
    Friend NotInheritable Class ClassInfo
        Private Shared ReadOnly cache As New Dictionary(Of Type, ClassInfo)

        Public Property Type As Type
        Public Property Table As String
        Public Property Key As PersistentMember
        Public Property AutoKey As Boolean
        Public ReadOnly Property Members As New List(Of PersistentMember)

        Public ReadOnly Property IsDatabaseGeneratedKey As Boolean
            Get
                Return AutoKey AndAlso (Key.ValueType Is GetType(Integer) OrElse Key.ValueType Is GetType(Long) OrElse Key.ValueType Is GetType(Short))
            End Get
        End Property

        Public Function FindMember(name As String) As PersistentMember
            If String.IsNullOrEmpty(name) Then Return Nothing
            Dim n As String = name.Trim().TrimStart("["c).TrimEnd("]"c)
            For Each m In Members
                If m.Name = n Then Return m
            Next
            For Each m In Members
                If String.Equals(m.Name, n, StringComparison.OrdinalIgnoreCase) Then Return m
            Next
            Return Nothing
        End Function

        ''' <summary>The member a criteria or sorting names; an unknown name is an error.</summary>
        Public Function GetMember(name As String) As PersistentMember
            Dim m = FindMember(name)
            If m Is Nothing Then
                Throw New InvalidOperationException(String.Format("The class {0} has no persistent property '{1}'.", Type.FullName, name))
            End If
            Return m
        End Function

        Public Shared Function IsPersistentType(t As Type) As Boolean
            Return t IsNot Nothing AndAlso GetType(XPBaseObject).IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso Not t.ContainsGenericParameters
        End Function

        Public Shared Function [Get](t As Type) As ClassInfo
            SyncLock cache
                Dim info As ClassInfo = Nothing
                If Not cache.TryGetValue(t, info) Then
                    info = Build(t)
                    cache(t) = info ' before the references, so classes that refer to each other work
                    Try
                        ' References are stored as the referenced object's key.
                        For Each m In info.Members
                            If m.IsReference Then m.ValueType = [Get](m.ReferenceType).Key.ValueType
                        Next
                    Catch
                        cache.Remove(t)
                        Throw
                    End Try
                End If
                Return info
            End SyncLock
        End Function

        Private Shared Function Build(t As Type) As ClassInfo
            If Not GetType(XPBaseObject).IsAssignableFrom(t) Then
                Throw New ArgumentException(t.FullName & " is not a persistent class.")
            End If
            Dim info As New ClassInfo With {.Type = t, .Table = t.Name}
            Dim classAttr = CType(Attribute.GetCustomAttribute(t, GetType(PersistentAttribute), False), PersistentAttribute)
            If classAttr IsNot Nothing AndAlso Not String.IsNullOrEmpty(classAttr.MapTo) Then info.Table = classAttr.MapTo

            Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each p In t.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                If p.DeclaringType Is GetType(XPBaseObject) OrElse p.DeclaringType Is GetType(XPLiteObject) Then Continue For
                If Not p.CanRead OrElse Not p.CanWrite OrElse p.GetSetMethod() Is Nothing OrElse p.GetIndexParameters().Length > 0 Then Continue For
                If Attribute.IsDefined(p, GetType(NonPersistentAttribute), True) Then Continue For
                If seen.Contains(p.Name) Then Continue For
                Dim m As New PersistentMember With {.Property = p, .Column = p.Name}
                If GetType(XPBaseObject).IsAssignableFrom(p.PropertyType) Then
                    m.ReferenceType = p.PropertyType
                ElseIf IsSimpleType(p.PropertyType) Then
                    m.ValueType = p.PropertyType
                Else
                    Continue For ' collections and other types are not stored
                End If
                Dim colAttr = CType(Attribute.GetCustomAttribute(p, GetType(PersistentAttribute), True), PersistentAttribute)
                If colAttr IsNot Nothing AndAlso Not String.IsNullOrEmpty(colAttr.MapTo) Then m.Column = colAttr.MapTo
                seen.Add(p.Name)
                Dim keyAttr = CType(Attribute.GetCustomAttribute(p, GetType(KeyAttribute), True), KeyAttribute)
                If keyAttr IsNot Nothing AndAlso info.Key Is Nothing Then
                    If m.IsReference Then Throw New NotSupportedException("A reference cannot be the key of " & t.FullName)
                    info.Key = m
                    info.AutoKey = keyAttr.AutoGenerate
                    info.Members.Insert(0, m)
                Else
                    info.Members.Add(m)
                End If
            Next
            If info.Key Is Nothing Then
                Throw New InvalidOperationException("The persistent class " & t.FullName & " has no property marked with <Key>.")
            End If
            Return info
        End Function

        Private Shared Function IsSimpleType(t As Type) As Boolean
            Dim u As Type = If(Nullable.GetUnderlyingType(t), t)
            Return u.IsEnum OrElse u Is GetType(String) OrElse u Is GetType(Guid) OrElse u Is GetType(Integer) OrElse
                u Is GetType(Short) OrElse u Is GetType(Long) OrElse u Is GetType(Byte) OrElse u Is GetType(Decimal) OrElse
                u Is GetType(Double) OrElse u Is GetType(Single) OrElse u Is GetType(Boolean) OrElse u Is GetType(Date) OrElse
                u Is GetType(Byte())
        End Function
    End Class

    ''' <summary>Value conversions between properties, parameters and what SQLite gives back.</summary>
    Friend NotInheritable Class DbValues
        Private Sub New()
        End Sub

        ''' <summary>SQLite column type: names that Mono.Data.Sqlite maps back to the .NET type.</summary>
        Public Shared Function ColumnType(t As Type) As String
            Dim u As Type = If(Nullable.GetUnderlyingType(t), t)
            If u.IsEnum Then u = [Enum].GetUnderlyingType(u)
            Select Case True
                Case u Is GetType(String) : Return "text"
                Case u Is GetType(Guid) : Return "uniqueidentifier"
                Case u Is GetType(Integer) : Return "int"
                Case u Is GetType(Short) : Return "smallint"
                Case u Is GetType(Long) : Return "bigint"
                Case u Is GetType(Byte) : Return "tinyint"
                Case u Is GetType(Decimal) : Return "decimal"
                Case u Is GetType(Double) : Return "double"
                Case u Is GetType(Single) : Return "real"
                Case u Is GetType(Boolean) : Return "bit"
                Case u Is GetType(Date) : Return "datetime"
                Case u Is GetType(Byte()) : Return "blob"
            End Select
            Return "text"
        End Function

        ''' <summary>A property value as a command parameter value.</summary>
        Public Shared Function ToParameter(value As Object) As Object
            If value Is Nothing Then Return DBNull.Value
            Dim p = TryCast(value, XPBaseObject)
            If p IsNot Nothing Then Return ToParameter(p.GetKeyValue())
            If value.GetType().IsEnum Then Return System.Convert.ChangeType(value, [Enum].GetUnderlyingType(value.GetType()), CultureInfo.InvariantCulture)
            Return value
        End Function

        ''' <summary>Converts a database or caller value to t. Throws when it cannot.</summary>
        Public Shared Function Convert(value As Object, t As Type) As Object
            Dim nullableOf As Type = Nullable.GetUnderlyingType(t)
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                Return If(t.IsValueType AndAlso nullableOf Is Nothing, Activator.CreateInstance(t), Nothing)
            End If
            Dim u As Type = If(nullableOf, t)
            If u.IsInstanceOfType(value) Then Return value
            If u Is GetType(Guid) Then
                If TypeOf value Is Byte() Then Return New Guid(CType(value, Byte()))
                Return New Guid(CStr(value).Trim())
            End If
            If u.IsEnum Then
                Return [Enum].ToObject(u, System.Convert.ChangeType(value, [Enum].GetUnderlyingType(u), CultureInfo.InvariantCulture))
            End If
            If u Is GetType(Date) AndAlso TypeOf value Is String Then
                Return Date.Parse(CStr(value), CultureInfo.InvariantCulture, DateTimeStyles.None)
            End If
            If u Is GetType(Boolean) AndAlso TypeOf value Is String Then
                Dim s As String = CStr(value).Trim()
                If s = "0" Then Return False
                If s = "1" Then Return True
                Return Boolean.Parse(s)
            End If
            If u Is GetType(String) AndAlso TypeOf value Is Guid Then Return value.ToString()
            If u Is GetType(Byte()) Then Return CType(value, Byte())
            Return System.Convert.ChangeType(value, u, CultureInfo.InvariantCulture)
        End Function

        Public Shared Function TryConvert(value As Object, t As Type, ByRef result As Object) As Boolean
            Try
                result = Convert(value, t)
                Return True
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is ArgumentException
                result = Nothing
                Return False
            End Try
        End Function

        Public Shared Function Quote(name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function
    End Class

    ''' <summary>Makes the tables of the persistent classes exist, once per connection string.</summary>
    Friend NotInheritable Class Schema
        Private Sub New()
        End Sub

        Private Shared ReadOnly gate As New Object()
        Private Shared ReadOnly allDone As New HashSet(Of String)
        ''' <summary>connection string | class -> its table, for the tables known to exist.</summary>
        Private Shared ReadOnly tablesDone As New Dictionary(Of String, String)

        ''' <summary>The XPO style string as a Mono.Data.Sqlite connection string.</summary>
        Public Shared Function ToSqliteConnectionString(xpoConnectionString As String) As String
            If String.IsNullOrWhiteSpace(xpoConnectionString) Then
                Throw New InvalidOperationException("XpoDefault.ConnectionString is not set.")
            End If
            Dim b As New System.Data.Common.DbConnectionStringBuilder()
            b.ConnectionString = xpoConnectionString
            If b.ContainsKey("XpoProvider") Then
                Dim provider As String = CStr(b("XpoProvider"))
                If Not String.Equals(provider, "SQLite", StringComparison.OrdinalIgnoreCase) Then
                    Throw New NotSupportedException("This XPO stand-in only opens SQLite databases, not XpoProvider=" & provider & ".")
                End If
                b.Remove("XpoProvider")
            End If
            b("BinaryGUID") = "False"
            ' SQLite makes the file, not its folder.
            Dim file As String = If(b.ContainsKey("Data Source"), CStr(b("Data Source")), Nothing)
            If Not String.IsNullOrWhiteSpace(file) AndAlso Not file.StartsWith(":") Then
                Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(file))
                If Not String.IsNullOrEmpty(folder) Then IO.Directory.CreateDirectory(folder)
            End If
            Return b.ConnectionString
        End Function

        ''' <summary>
        ''' Creates the tables of every persistent class in the loaded assemblies. Run on each new
        ''' connection: when a table it made is gone (the file was deleted), it makes them again.
        ''' </summary>
        Public Shared Sub EnsureAll(connectionString As String, connection As SqliteConnection)
            SyncLock gate
                Dim present As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                Using cmd = connection.CreateCommand()
                    cmd.CommandText = "SELECT name FROM sqlite_master WHERE type = 'table'"
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            present.Add(r.GetString(0))
                        End While
                    End Using
                End Using
                Dim prefix As String = connectionString & "|"
                Dim gone = tablesDone.Where(Function(kv) kv.Key.StartsWith(prefix, StringComparison.Ordinal) AndAlso Not present.Contains(kv.Value)).Select(Function(kv) kv.Key).ToList()
                If gone.Count > 0 Then
                    For Each k In gone
                        tablesDone.Remove(k)
                    Next
                    allDone.Remove(connectionString)
                End If
                If allDone.Contains(connectionString) Then Return
                For Each t In FindPersistentTypes()
                    EnsureTableLocked(connectionString, connection, ClassInfo.Get(t))
                Next
                allDone.Add(connectionString)
            End SyncLock
        End Sub

        Public Shared Sub EnsureTable(connectionString As String, connection As SqliteConnection, info As ClassInfo)
            SyncLock gate
                EnsureTableLocked(connectionString, connection, info)
            End SyncLock
        End Sub

        Private Shared Sub EnsureTableLocked(connectionString As String, connection As SqliteConnection, info As ClassInfo)
            Dim cacheKey As String = connectionString & "|" & info.Type.AssemblyQualifiedName
            If tablesDone.ContainsKey(cacheKey) Then Return
            Dim cols As New List(Of String)
            For Each m In info.Members
                If m Is info.Key Then
                    If info.IsDatabaseGeneratedKey Then
                        cols.Add(DbValues.Quote(m.Column) & " INTEGER PRIMARY KEY AUTOINCREMENT")
                    Else
                        cols.Add(DbValues.Quote(m.Column) & " " & DbValues.ColumnType(m.ValueType) & " PRIMARY KEY")
                    End If
                Else
                    cols.Add(DbValues.Quote(m.Column) & " " & DbValues.ColumnType(m.ValueType))
                End If
            Next
            Using cmd = connection.CreateCommand()
                cmd.CommandText = "CREATE TABLE IF NOT EXISTS " & DbValues.Quote(info.Table) & " (" & String.Join(", ", cols) & ")"
                cmd.ExecuteNonQuery()
            End Using
            ' Columns added to a class after its table was made.
            Dim existing As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Using cmd = connection.CreateCommand()
                cmd.CommandText = "PRAGMA table_info(" & DbValues.Quote(info.Table) & ")"
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        existing.Add(CStr(r("name")))
                    End While
                End Using
            End Using
            For Each m In info.Members
                If Not existing.Contains(m.Column) Then
                    Using cmd = connection.CreateCommand()
                        cmd.CommandText = "ALTER TABLE " & DbValues.Quote(info.Table) & " ADD COLUMN " & DbValues.Quote(m.Column) & " " & DbValues.ColumnType(m.ValueType)
                        cmd.ExecuteNonQuery()
                    End Using
                End If
            Next
            tablesDone(cacheKey) = info.Table
        End Sub

        ''' <summary>Non-abstract subclasses of XPBaseObject in the loaded assemblies that use this one.</summary>
        Private Shared Function FindPersistentTypes() As List(Of Type)
            Dim result As New List(Of Type)
            Dim me_ As Assembly = GetType(XPBaseObject).Assembly
            Dim myName As String = me_.GetName().Name
            For Each asm In AppDomain.CurrentDomain.GetAssemblies()
                If asm.IsDynamic Then Continue For
                If asm IsNot me_ AndAlso Not asm.GetReferencedAssemblies().Any(Function(n) n.Name = myName) Then Continue For
                Dim types As Type()
                Try
                    types = asm.GetTypes()
                Catch ex As ReflectionTypeLoadException
                    types = ex.Types.Where(Function(x) x IsNot Nothing).ToArray()
                End Try
                For Each t In types
                    If t.IsClass AndAlso ClassInfo.IsPersistentType(t) Then result.Add(t)
                Next
            Next
            Return result
        End Function
    End Class
End Namespace
