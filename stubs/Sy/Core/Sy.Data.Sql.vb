' Stand-in for the in-house framework Sy: rows of objects stored in SQLite (Mono.Data.Sqlite).
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports Mono.Data.Sqlite

Namespace Sy.Data

    ''' <summary>The member is not a column.</summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)>
    Public Class NonSQLAttribute
        Inherits Attribute
    End Class

    ''' <summary>The table is named after the full type name instead of the short name.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class SQLFullNameAttribute
        Inherits Attribute
    End Class

    ''' <summary>Gives the column a numeric key, by which Edt, Del and LoadWhere can name it.</summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)>
    Public Class SQLEnumKeyAttribute
        Inherits Attribute
        Public ReadOnly Key As Integer
        Public Sub New(key As Object)
            Me.Key = Convert.ToInt32(key)
        End Sub
    End Class

    ''' <summary>Column = value pairs joined with AND; a Nothing value matches NULL.</summary>
    Public Class WhereCondition
        Friend ReadOnly Items As New List(Of KeyValuePair(Of String, Object))
        Public Sub New(field As String, value As Object)
            Add(field, value)
        End Sub
        Public Function Add(field As String, value As Object) As WhereCondition
            Items.Add(New KeyValuePair(Of String, Object)(field, value))
            Return Me
        End Function
    End Class

    Public Class SqlCondition
        Public Property Where As WhereCondition
    End Class

    ''' <summary>A database the SqlObject rows are kept in.</summary>
    Public MustInherit Class Abs_SQL
        Private Shared _Default As Abs_SQL
        ''' <summary>
        ''' The database of every SqlObject type that has none of its own (AddDB); unless the
        ''' program sets one, Config\Default.db beside the program.
        ''' </summary>
        Public Shared Property [Default] As Abs_SQL
            Get
                If _Default Is Nothing Then
                    _Default = New SQLite(Nothing, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config", "Default.db"))
                End If
                Return _Default
            End Get
            Set(value As Abs_SQL)
                _Default = value
            End Set
        End Property

        ''' <summary>Runs a statement; args fill @p0, @p1, ...</summary>
        Public MustOverride Function NonQuery(sql As String, ParamArray args As Object()) As Integer
        Public MustOverride Function Scalar(sql As String, ParamArray args As Object()) As Object
        ''' <summary>All rows of a query, read at once.</summary>
        Public MustOverride Function Table(sql As String, ParamArray args As Object()) As DataTable
        ''' <summary>A reader over the rows of a query.</summary>
        Public MustOverride Function Query(sql As String, ParamArray args As Object()) As DbDataReader
    End Class

    ''' <summary>One SQLite file; the DDL that createSql gives runs when it is opened.</summary>
    Public Class SQLite
        Inherits Abs_SQL
        Private ReadOnly Connection As SqliteConnection
        Private ReadOnly Lock As New Object
        Public ReadOnly Property FilePath As String

        Public Sub New(createSql As Func(Of String), path As String)
            FilePath = path
            Dim dir = IO.Path.GetDirectoryName(IO.Path.GetFullPath(path))
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            Connection = New SqliteConnection("Data Source=" & path & ";Version=3;")
            Connection.Open()
            If createSql IsNot Nothing Then
                Dim ddl = createSql()
                If Not String.IsNullOrWhiteSpace(ddl) Then NonQuery(ddl)
            End If
        End Sub

        Private Function Command(sql As String, args As Object()) As SqliteCommand
            Dim cmd = Connection.CreateCommand
            cmd.CommandText = sql
            For i = 0 To If(args, {}).Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Overrides Function NonQuery(sql As String, ParamArray args As Object()) As Integer
            SyncLock Lock
                Using cmd = Command(sql, args)
                    Return cmd.ExecuteNonQuery
                End Using
            End SyncLock
        End Function

        Public Overrides Function Scalar(sql As String, ParamArray args As Object()) As Object
            SyncLock Lock
                Using cmd = Command(sql, args)
                    Return cmd.ExecuteScalar
                End Using
            End SyncLock
        End Function

        Public Overrides Function Table(sql As String, ParamArray args As Object()) As DataTable
            SyncLock Lock
                Using cmd = Command(sql, args), reader = cmd.ExecuteReader
                    Dim dt As New DataTable
                    dt.Load(reader)
                    Return dt
                End Using
            End SyncLock
        End Function

        Public Overrides Function Query(sql As String, ParamArray args As Object()) As DbDataReader
            Return Table(sql, args).CreateDataReader
        End Function
    End Class

    ''' <summary>The DDL of several SqlObject types together.</summary>
    Public NotInheritable Class CreateSQLBuilder(Of T1 As {SqlObject(Of T1), New}, T2 As {SqlObject(Of T2), New})
        Public Shared Function CreateSQL() As String
            Return SqlObject(Of T1).GetCreateSQL() & SqlObject(Of T2).GetCreateSQL()
        End Function
    End Class

    Public NotInheritable Class CreateSQLBuilder(Of T1 As {SqlObject(Of T1), New}, T2 As {SqlObject(Of T2), New}, T3 As {SqlObject(Of T3), New})
        Public Shared Function CreateSQL() As String
            Return CreateSQLBuilder(Of T1, T2).CreateSQL() & SqlObject(Of T3).GetCreateSQL()
        End Function
    End Class

    ''' <summary>Members every stored row has.</summary>
    Public MustInherit Class SqlObject
        ''' <summary>The row id; 0 until the row is stored.</summary>
        <NonJson, NonSQL>
        Public Property ObjectDBID As Integer
        ''' <summary>True once the row is stored or loaded.</summary>
        <NonJson, NonSQL>
        Public ReadOnly Property Inited As Boolean
            Get
                Return _Inited
            End Get
        End Property
        Friend _Inited As Boolean

        ''' <summary>A column: a public field or read-write property that is not NonSQL.</summary>
        Friend Class Column
            Public Name As String
            Public Type As Type
            Public Key As Integer = -1
            Private ReadOnly Field As FieldInfo
            Private ReadOnly Prop As PropertyInfo
            Public Sub New(m As MemberInfo)
                Name = m.Name
                Field = TryCast(m, FieldInfo)
                Prop = TryCast(m, PropertyInfo)
                Type = If(Field IsNot Nothing, Field.FieldType, Prop.PropertyType)
                Dim k = m.GetCustomAttribute(Of SQLEnumKeyAttribute)(True)
                If k IsNot Nothing Then Key = k.Key
            End Sub
            Public Function GetValue(o As Object) As Object
                Return If(Field IsNot Nothing, Field.GetValue(o), Prop.GetValue(o))
            End Function
            Public Sub SetValue(o As Object, v As Object)
                If Field IsNot Nothing Then Field.SetValue(o, v) Else Prop.SetValue(o, v)
            End Sub
            Public ReadOnly Property SqlType As String
                Get
                    Dim t = If(Nullable.GetUnderlyingType(Type), Type)
                    If t.IsEnum OrElse t Is GetType(Boolean) OrElse t Is GetType(Integer) OrElse t Is GetType(Long) OrElse
                       t Is GetType(Short) OrElse t Is GetType(Byte) OrElse GetType(SqlObject).IsAssignableFrom(t) Then Return "INTEGER"
                    If t Is GetType(Double) OrElse t Is GetType(Single) OrElse t Is GetType(Decimal) Then Return "REAL"
                    Return "TEXT"
                End Get
            End Property

            ''' <summary>The value as it is kept in the table.</summary>
            Public Shared Function ToDb(v As Object) As Object
                If v Is Nothing Then Return DBNull.Value
                Dim t = v.GetType
                If TypeOf v Is String Then Return v
                If TypeOf v Is SqlObject Then Return DirectCast(v, SqlObject).ObjectDBID
                If t.IsEnum Then Return Convert.ToInt64(v)
                If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
                If t.IsPrimitive OrElse TypeOf v Is Decimal Then Return v
                If TypeOf v Is Date Then Return CDate(v).ToString("o", CultureInfo.InvariantCulture)
                Return JsonObject.ToJson(v)
            End Function

            Public Function FromDb(v As Object, refs As Dictionary(Of String, Object)) As Object
                If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
                Dim t = If(Nullable.GetUnderlyingType(Type), Type)
                If t Is GetType(String) Then Return Convert.ToString(v, CultureInfo.InvariantCulture)
                If t.IsEnum Then Return System.Enum.ToObject(t, Convert.ToInt64(v))
                If t Is GetType(Boolean) Then Return Convert.ToInt64(v) <> 0
                If t.IsPrimitive OrElse t Is GetType(Decimal) Then Return Convert.ChangeType(v, t, CultureInfo.InvariantCulture)
                If t Is GetType(Date) Then Return Date.Parse(CStr(v), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
                If GetType(SqlObject).IsAssignableFrom(t) Then
                    Dim id = Convert.ToInt32(v)
                    Dim refKey = t.FullName & ":" & id
                    Dim found As Object = Nothing
                    If Not refs.TryGetValue(refKey, found) Then
                        Dim owner = GetType(SqlObject(Of )).MakeGenericType(t)
                        found = owner.GetMethod("Find", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy).Invoke(Nothing, {id})
                        refs(refKey) = found
                    End If
                    Return found
                End If
                Return JsonObject.Deserialize(CStr(v), t)
            End Function
        End Class
    End Class

    ''' <summary>
    ''' A row of the table of T. Columns are its public fields and read-write properties that are
    ''' not NonSQL; lists, dictionaries and other classes are kept as JSON, a reference to another
    ''' SqlObject as its ObjectDBID.
    ''' </summary>
    Public MustInherit Class SqlObject(Of T As New)
        Inherits SqlObject
        Private Shared _DB As Abs_SQL
        Private Shared _Columns As List(Of Column)

        ''' <summary>Keeps the rows of T in db instead of the default database.</summary>
        Public Shared Sub AddDB(db As Abs_SQL)
            _DB = db
        End Sub

        Public Shared ReadOnly Property DB As Abs_SQL
            Get
                Return If(_DB, Abs_SQL.Default)
            End Get
        End Property

        Public Shared ReadOnly Property TableName As String
            Get
                Dim t = GetType(T)
                Return If(t.IsDefined(GetType(SQLFullNameAttribute), True), t.FullName.Replace(".", "_").Replace("+", "_"), t.Name)
            End Get
        End Property

        Friend Shared ReadOnly Property Columns As List(Of Column)
            Get
                If _Columns Is Nothing Then
                    Dim lst As New List(Of Column)
                    Dim flags = BindingFlags.Public Or BindingFlags.Instance
                    For Each m As MemberInfo In GetType(T).GetFields(flags).Cast(Of MemberInfo).Concat(GetType(T).GetProperties(flags))
                        If m.IsDefined(GetType(NonSQLAttribute), True) Then Continue For
                        Dim p = TryCast(m, PropertyInfo)
                        If p IsNot Nothing AndAlso (Not p.CanRead OrElse p.GetSetMethod Is Nothing OrElse p.GetIndexParameters.Length > 0) Then Continue For
                        Dim f = TryCast(m, FieldInfo)
                        If f IsNot Nothing AndAlso (f.IsInitOnly OrElse f.IsLiteral) Then Continue For
                        If lst.Any(Function(c) c.Name = m.Name) Then Continue For
                        lst.Add(New Column(m))
                    Next
                    _Columns = lst
                End If
                Return _Columns
            End Get
        End Property

        Private Shared Function ColumnOf(field As Object) As Column
            If TypeOf field Is String Then
                Return Columns.First(Function(c) String.Equals(c.Name, CStr(field), StringComparison.OrdinalIgnoreCase))
            End If
            Dim key = Convert.ToInt32(field)
            Return Columns.First(Function(c) c.Key = key)
        End Function

        Public Shared Function GetCreateSQL() As String
            Dim cols = String.Join("", Columns.Select(Function(c) String.Format(", [{0}] {1}", c.Name, c.SqlType)))
            Return String.Format("CREATE TABLE IF NOT EXISTS [{0}] ([ObjectDBID] INTEGER PRIMARY KEY AUTOINCREMENT{1});", TableName, cols) & vbCrLf
        End Function

        ''' <summary>Stores this object as a new row (under its ObjectDBID when one is set).</summary>
        Public Sub Add()
            Dim cols = Columns
            Dim names = cols.Select(Function(c) "[" & c.Name & "]").ToList
            Dim values = cols.Select(Function(c) Column.ToDb(c.GetValue(Me))).ToList
            If ObjectDBID <> 0 Then
                names.Insert(0, "[ObjectDBID]")
                values.Insert(0, ObjectDBID)
            End If
            Dim params = Enumerable.Range(0, values.Count).Select(Function(i) "@p" & i)
            Dim sql = String.Format("INSERT INTO [{0}] ({1}) VALUES ({2}); SELECT last_insert_rowid();", TableName, String.Join(",", names), String.Join(",", params))
            ObjectDBID = Convert.ToInt32(DB.Scalar(sql, values.ToArray))
            _Inited = True
        End Sub

        ''' <summary>
        ''' Writes the named columns (names, or the SQLEnumKey numbers) back to the row; all of them
        ''' when none is named. A row not stored yet is added.
        ''' </summary>
        Public Sub Edt(ParamArray fields As Object())
            If ObjectDBID = 0 Then
                Add()
                Return
            End If
            Dim cols = If(fields Is Nothing OrElse fields.Length = 0, Columns, fields.Select(AddressOf ColumnOf).ToList)
            If cols.Count = 0 Then Return
            Dim sets = cols.Select(Function(c, i) String.Format("[{0}]=@p{1}", c.Name, i))
            Dim values = cols.Select(Function(c) Column.ToDb(c.GetValue(Me))).ToList
            values.Add(ObjectDBID)
            DB.NonQuery(String.Format("UPDATE [{0}] SET {1} WHERE [ObjectDBID]=@p{2}", TableName, String.Join(",", sets), cols.Count), values.ToArray)
        End Sub

        Private Shared Function WhereSql(where As WhereCondition, args As List(Of Object)) As String
            If where Is Nothing OrElse where.Items.Count = 0 Then Return ""
            Dim parts As New List(Of String)
            For Each kv In where.Items
                Dim name = If(kv.Key = "ObjectDBID", kv.Key, ColumnOf(kv.Key).Name)
                If kv.Value Is Nothing Then
                    parts.Add(String.Format("[{0}] IS NULL", name))
                Else
                    parts.Add(String.Format("[{0}]=@p{1}", name, args.Count))
                    args.Add(Column.ToDb(kv.Value))
                End If
            Next
            Return " WHERE " & String.Join(" AND ", parts)
        End Function

        ''' <summary>The rows that match the condition; every row when it is Nothing.</summary>
        Public Shared Function Load(condition As SqlCondition) As IEnumerable(Of T)
            Dim args As New List(Of Object)
            Dim sql = String.Format("SELECT * FROM [{0}]{1} ORDER BY [ObjectDBID]", TableName, WhereSql(condition?.Where, args))
            Dim refs As New Dictionary(Of String, Object)
            Dim lst As New List(Of T)
            For Each row As DataRow In DB.Table(sql, args.ToArray).Rows
                Dim o As New T
                Dim so = DirectCast(CObj(o), SqlObject)
                so.ObjectDBID = Convert.ToInt32(row("ObjectDBID"))
                For Each c In Columns
                    If row.Table.Columns.Contains(c.Name) Then c.SetValue(o, c.FromDb(row(c.Name), refs))
                Next
                so._Inited = True
                lst.Add(o)
            Next
            Return lst
        End Function

        ''' <summary>The rows whose column with that SQLEnumKey holds value.</summary>
        Public Shared Function LoadWhere(key As Integer, value As Object) As IEnumerable(Of T)
            Return Load(New SqlCondition With {.Where = New WhereCondition(ColumnOf(key).Name, value)})
        End Function

        Public Shared Function Count(condition As SqlCondition) As Integer
            Dim args As New List(Of Object)
            Return Convert.ToInt32(DB.Scalar(String.Format("SELECT COUNT(*) FROM [{0}]{1}", TableName, WhereSql(condition?.Where, args)), args.ToArray))
        End Function

        ''' <summary>The row with that id, or Nothing.</summary>
        Public Shared Function Find(ID As Integer) As T
            Return Load(New SqlCondition With {.Where = New WhereCondition("ObjectDBID", ID)}).FirstOrDefault
        End Function

        ''' <summary>Deletes the rows whose column with that SQLEnumKey holds value.</summary>
        Public Shared Sub Del(key As Integer, value As Object)
            Dim args As New List(Of Object)
            DB.NonQuery(String.Format("DELETE FROM [{0}]{1}", TableName, WhereSql(New WhereCondition(ColumnOf(key).Name, value), args)), args.ToArray)
        End Sub

        ''' <summary>Deletes the rows of these objects.</summary>
        Public Shared Sub Del(items As T())
            For Each item In items
                Dim so = DirectCast(CObj(item), SqlObject)
                DB.NonQuery(String.Format("DELETE FROM [{0}] WHERE [ObjectDBID]=@p0", TableName), so.ObjectDBID)
                so._Inited = False
            Next
        End Sub
    End Class
End Namespace
