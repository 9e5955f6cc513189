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
    End Class
End Namespace

Namespace DevExpress.Xpo

    ''' <summary>On a class: its table name.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class PersistentAttribute
        Inherits Attribute
        Public Sub New(mapTo As String)
            Me.MapTo = mapTo
        End Sub
        Friend ReadOnly Property MapTo As String
    End Class

    ''' <summary>Marks the key property; autoGenerate: an Integer key comes from the database.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class KeyAttribute
        Inherits Attribute
        Public Sub New(autoGenerate As Boolean)
            Me.AutoGenerate = autoGenerate
        End Sub
        Friend ReadOnly Property AutoGenerate As Boolean
    End Class

    Public NotInheritable Class XpoDefault
        ''' <summary>"XpoProvider=SQLite;Data Source=path".</summary>
        Public Shared Property ConnectionString As String
    End Class

    ''' <summary>One stored property: a column of the class's table, named after the property.</summary>
    Friend NotInheritable Class PersistentMember
        Public Property [Property] As PropertyInfo
        ''' <summary>The .NET type kept in the column (for a reference: the referenced key type).</summary>
        Public Property ValueType As Type
        ''' <summary>Set when the property holds another persistent object.</summary>
        Public Property ReferenceType As Type
        Public ReadOnly Property Column As String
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
        ''' <summary>The key is an Integer given by the database.</summary>
        Public Property IsDatabaseGeneratedKey As Boolean
        ''' <summary>The key first, then the other stored members.</summary>
        Public ReadOnly Property Members As New List(Of PersistentMember)

        ''' <summary>The member a criteria names; an unknown name is an error.</summary>
        Public Function GetMember(name As String) As PersistentMember
            Dim m = Members.FirstOrDefault(Function(x) x.Column = name)
            If m Is Nothing Then
                Throw New InvalidOperationException(String.Format("The class {0} has no persistent property '{1}'.", Type.FullName, name))
            End If
            Return m
        End Function

        Public Shared Function [Get](t As Type) As ClassInfo
            SyncLock cache
                Dim info As ClassInfo = Nothing
                If Not cache.TryGetValue(t, info) Then
                    info = Build(t)
                    cache(t) = info ' before the references, so classes that refer to each other work
                    ' References are stored as the referenced object's key.
                    For Each m In info.Members
                        If m.IsReference Then m.ValueType = [Get](m.ReferenceType).Key.ValueType
                    Next
                End If
                Return info
            End SyncLock
        End Function

        ''' <summary>Stored: the public read/write properties (values, or references to persistent objects).</summary>
        Private Shared Function Build(t As Type) As ClassInfo
            Dim info As New ClassInfo With {.Type = t, .Table = t.Name}
            Dim classAttr = CType(Attribute.GetCustomAttribute(t, GetType(PersistentAttribute)), PersistentAttribute)
            If classAttr IsNot Nothing Then info.Table = classAttr.MapTo

            For Each p In t.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                If Not p.CanWrite Then Continue For
                Dim m As New PersistentMember With {.Property = p}
                If GetType(XPBaseObject).IsAssignableFrom(p.PropertyType) Then
                    m.ReferenceType = p.PropertyType
                Else
                    m.ValueType = p.PropertyType
                End If
                Dim keyAttr = CType(Attribute.GetCustomAttribute(p, GetType(KeyAttribute)), KeyAttribute)
                If keyAttr IsNot Nothing Then
                    info.Key = m
                    info.IsDatabaseGeneratedKey = keyAttr.AutoGenerate AndAlso m.ValueType Is GetType(Integer)
                    info.Members.Insert(0, m)
                Else
                    info.Members.Add(m)
                End If
            Next
            Return info
        End Function
    End Class

    ''' <summary>Value conversions between properties, parameters and what SQLite gives back.</summary>
    Friend NotInheritable Class DbValues
        ''' <summary>SQLite column type: names that Mono.Data.Sqlite maps back to the .NET type.</summary>
        Public Shared Function ColumnType(t As Type) As String
            Select Case True
                Case t Is GetType(Guid) : Return "uniqueidentifier"
                Case t Is GetType(Integer) : Return "int"
                Case t Is GetType(Short) : Return "smallint"
                Case t Is GetType(Decimal) : Return "decimal"
                Case t Is GetType(Boolean) : Return "bit"
                Case t Is GetType(Date) : Return "datetime"
            End Select
            Return "text"
        End Function

        ''' <summary>A property value as a command parameter value.</summary>
        Public Shared Function ToParameter(value As Object) As Object
            If value Is Nothing Then Return DBNull.Value
            Dim p = TryCast(value, XPBaseObject)
            If p IsNot Nothing Then Return p.GetKeyValue()
            Return value
        End Function

        ''' <summary>Converts a database or caller value to t (a missing value to t's default). Throws when it cannot.</summary>
        Public Shared Function Convert(value As Object, t As Type) As Object
            If value Is Nothing Then Return If(t.IsValueType, Activator.CreateInstance(t), Nothing)
            If t.IsInstanceOfType(value) Then Return value
            If t Is GetType(Guid) Then Return New Guid(CStr(value))
            Return System.Convert.ChangeType(value, t, CultureInfo.InvariantCulture)
        End Function

        Public Shared Function Quote(name As String) As String
            Return """" & name & """"
        End Function
    End Class

    ''' <summary>Makes the tables of the persistent classes exist, with all their columns.</summary>
    Friend NotInheritable Class Schema
        Private Shared ReadOnly gate As New Object()

        ''' <summary>The XPO style string as a Mono.Data.Sqlite connection string (Guids kept as text).</summary>
        Public Shared Function ToSqliteConnectionString(xpoConnectionString As String) As String
            Dim b As New System.Data.Common.DbConnectionStringBuilder()
            b.ConnectionString = xpoConnectionString
            b.Remove("XpoProvider")
            b("BinaryGUID") = "False"
            ' SQLite makes the file, not its folder.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.GetFullPath(CStr(b("Data Source")))))
            Return b.ConnectionString
        End Function

        ''' <summary>
        ''' Creates the tables of every persistent class in the loaded assemblies, and adds the
        ''' columns a table lacks. Run on each new connection.
        ''' </summary>
        Public Shared Sub EnsureAll(connection As SqliteConnection)
            SyncLock gate
                For Each t In FindPersistentTypes()
                    EnsureTable(connection, ClassInfo.Get(t))
                Next
            End SyncLock
        End Sub

        Private Shared Sub EnsureTable(connection As SqliteConnection, info As ClassInfo)
            Dim cols As New List(Of String)
            For Each m In info.Members
                If m Is info.Key AndAlso info.IsDatabaseGeneratedKey Then
                    cols.Add(DbValues.Quote(m.Column) & " INTEGER PRIMARY KEY AUTOINCREMENT")
                ElseIf m Is info.Key Then
                    cols.Add(DbValues.Quote(m.Column) & " " & DbValues.ColumnType(m.ValueType) & " PRIMARY KEY")
                Else
                    cols.Add(DbValues.Quote(m.Column) & " " & DbValues.ColumnType(m.ValueType))
                End If
            Next
            Execute(connection, "CREATE TABLE IF NOT EXISTS " & DbValues.Quote(info.Table) & " (" & String.Join(", ", cols) & ")")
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
            For Each m In info.Members.Where(Function(x) Not existing.Contains(x.Column))
                Execute(connection, "ALTER TABLE " & DbValues.Quote(info.Table) & " ADD COLUMN " & DbValues.Quote(m.Column) & " " & DbValues.ColumnType(m.ValueType))
            Next
        End Sub

        Private Shared Sub Execute(connection As SqliteConnection, sql As String)
            Using cmd = connection.CreateCommand()
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>Non-abstract subclasses of XPBaseObject in the loaded assemblies that use this one.</summary>
        Private Shared Function FindPersistentTypes() As IEnumerable(Of Type)
            Dim myName As String = GetType(XPBaseObject).Assembly.GetName().Name
            Return AppDomain.CurrentDomain.GetAssemblies().
                Where(Function(a) Not a.IsDynamic AndAlso a.GetReferencedAssemblies().Any(Function(n) n.Name = myName)).
                SelectMany(Function(a) a.GetTypes()).
                Where(Function(t) t.IsClass AndAlso Not t.IsAbstract AndAlso GetType(XPBaseObject).IsAssignableFrom(t))
        End Function
    End Class
End Namespace
