' Stand-in for Microsoft's ADODB library and the Jet OLE DB engine behind it: the members this program calls, done on SQLite through Mono.Data.Sqlite.
Option Strict Off
Option Explicit On

Namespace ADODB
    Public Enum ConnectOptionEnum
        adConnectUnspecified = -1
    End Enum
    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum
    Public Enum CursorTypeEnum
        adOpenDynamic = 2
    End Enum
    Public Enum LockTypeEnum
        adLockOptimistic = 3
    End Enum
    Public Enum DataTypeEnum
        adVarWChar = 202
    End Enum
    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    Public Class Connection
        Friend Db As SqliteConnection

        ' Jet: "Provider=...;Data Source=C:\dir\file.mdb;" -> the file, with \ read as /
        Public Sub Open(ConnectionString As String, Optional UserID As String = "", Optional Password As String = "", Optional Options As ConnectOptionEnum = ConnectOptionEnum.adConnectUnspecified)
            ' UserID, Password and Options are ignored here, whereas ADODB passes the user and
            ' password to the provider when it opens the connection.
            Dim path = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
            Db = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = path.Replace("\", "/")}.ToString())
            Db.Open()
        End Sub

        Public ReadOnly Property State As ObjectStateEnum
            Get
                If Db IsNot Nothing AndAlso Db.State = System.Data.ConnectionState.Open Then Return ObjectStateEnum.adStateOpen
                Return ObjectStateEnum.adStateClosed
            End Get
        End Property

        ''' <summary>
        ''' ADODB's Execute returns a Recordset of the command's results; this stub returns nothing,
        ''' so rows from a SELECT run through it are lost.
        ''' </summary>
        Public Sub Execute(CommandText As String)
            Using k = Cmd(CommandText) : k.ExecuteNonQuery() : End Using
        End Sub

        Public Sub Close()
            Db.Close()
        End Sub

        ' A SQLite command for Jet SQL: date literals rewritten, values bound to the ?s in order.
        Friend Function Cmd(sql As String, Optional vals As IEnumerable(Of Object) = Nothing) As SqliteCommand
            Dim k = Db.CreateCommand()
            k.CommandText = Regex.Replace(sql, "'(\d[\d./ -]*)'", AddressOf JetDate)
            If vals IsNot Nothing Then
                For Each v In vals
                    k.Parameters.Add(New SqliteParameter With {.Value = Store(v)})
                Next
            End If
            Return k
        End Function

        ' '<short date with / as ->' compares as a date in Jet: write it the way dates are stored.
        Private Shared Function JetDate(m As Match) As String
            Dim ci = Globalization.CultureInfo.CurrentCulture, d As Date
            If Date.TryParseExact(m.Groups(1).Value.Replace("-", ci.DateTimeFormat.DateSeparator), "d", ci, Globalization.DateTimeStyles.None, d) Then Return "'" & Store(d) & "'"
            Return m.Value
        End Function

        ' Booleans as 1/0, dates as text that sorts: yyyy-MM-dd HH:mm:ss.
        Friend Shared Function Store(v As Object) As Object
            If v Is Nothing Then Return DBNull.Value
            If TypeOf v Is Boolean Then Return If(v, 1L, 0L)
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            Return v
        End Function
    End Class

    ' A static snapshot of the rows, with a current position; editable opens also keep each row's rowid.
    Public Class Recordset
        Friend Names As New List(Of String), Rows As New List(Of Object()), Pos As Integer, Changed As New HashSet(Of Integer)
        Private Conn As Connection, Table As String, Ids As New List(Of Object)

        ''' <summary>
        ''' CursorType and Options are ignored: an adOpenDynamic request still gives a fixed
        ''' snapshot, so later changes by others never show, unlike a dynamic ADODB cursor.
        ''' </summary>
        Public Sub Open(Source As Object, Optional ActiveConnection As Object = Nothing, Optional CursorType As CursorTypeEnum = -1, Optional LockType As LockTypeEnum = -1, Optional Options As Integer = -1)
            Dim sql As String, vals As List(Of Object) = Nothing
            If TypeOf Source Is Command Then
                Conn = Source.ActiveConnection
                sql = Source.CommandText
                vals = CType(Source, Command).Parameters.Items.ConvertAll(Function(p) p.Value)
            Else
                Conn = ActiveConnection
                sql = Trim(Source)
                If Not Regex.IsMatch(sql, "\s") Then sql = "SELECT * FROM " & sql
            End If
            Table = Nothing
            Dim m = Regex.Match(sql, "^\s*select\s+\*\s+from\s+[`\[""]?(\w+)", RegexOptions.IgnoreCase)
            If LockType <> -1 AndAlso LockType <> 1 AndAlso m.Success Then
                Table = m.Groups(1).Value
                sql = Regex.Replace(sql, "^\s*select", "SELECT rowid AS jet_rowid_,", RegexOptions.IgnoreCase)
            End If
            Names.Clear() : Rows.Clear() : Ids.Clear() : Changed.Clear() : Pos = 0
            Dim skip = If(Table Is Nothing, 0, 1), expr = 1000
            Using k = Conn.Cmd(sql, vals), r = k.ExecuteReader()
                For i = skip To r.FieldCount - 1
                    Dim name = r.GetName(i)
                    ' Jet names an unnamed expression column Expr1000, Expr1001, ...
                    If Not Regex.IsMatch(name, "^[^\W\d]\w*$") Then name = "Expr" & expr : expr += 1
                    Names.Add(name)
                Next
                While r.Read()
                    Dim row(Names.Count - 1) As Object
                    For i = 0 To row.Length - 1 : row(i) = r.GetValue(i + skip) : Next
                    Rows.Add(row)
                    Ids.Add(If(skip = 1, r.GetValue(0), Nothing))
                End While
            End Using
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return Pos >= Rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields As New Fields(Me)

        Public Sub AddNew(Optional FieldName As Object = Nothing, Optional Value As Object = Nothing)
            Dim row(Names.Count - 1) As Object
            For i = 0 To row.Length - 1 : row(i) = DBNull.Value : Next
            Rows.Add(row) : Ids.Add(Nothing)
            Pos = Rows.Count - 1 : Changed.Clear()
            If FieldName IsNot Nothing Then Fields(FieldName).Value = Value
        End Sub

        ' Writes the fields set on the current row: INSERT for a row from AddNew, else UPDATE by rowid.
        Public Sub Update()
            If Changed.Count = 0 Then Return
            If Table Is Nothing Then Throw New InvalidOperationException("Recordset is not updatable")
            Dim cols As New List(Of String), vals As New List(Of Object), sql As String
            For Each i In Changed
                cols.Add("`" & Names(i) & "`") : vals.Add(Rows(Pos)(i))
            Next
            If Ids(Pos) Is Nothing Then
                sql = "INSERT INTO `" & Table & "` (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", cols.ConvertAll(Function(c) "?")) & ")"
            Else
                sql = "UPDATE `" & Table & "` SET " & String.Join(" = ?, ", cols) & " = ? WHERE rowid = ?"
                vals.Add(Ids(Pos))
            End If
            Using k = Conn.Cmd(sql, vals) : k.ExecuteNonQuery() : End Using
            If Ids(Pos) Is Nothing Then
                Using k = Conn.Cmd("SELECT last_insert_rowid()") : Ids(Pos) = k.ExecuteScalar() : End Using
            End If
            Changed.Clear()
        End Sub

        ' Moving drops field changes not yet written by Update.
        Public Sub Move(NumRecords As Integer)
            Pos += NumRecords : Changed.Clear()
        End Sub

        Public Sub MoveFirst()
            Move(-Pos)
        End Sub

        Public Sub MoveNext()
            Move(1)
        End Sub

        Public Sub Close()
            Names.Clear() : Rows.Clear() : Ids.Clear() : Changed.Clear() : Pos = 0 : Conn = Nothing
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly Rs As Recordset
        Friend Sub New(rs As Recordset)
            Me.Rs = rs
        End Sub

        ' By name (case-insensitive, as Jet) or by number.
        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                If TypeOf Index Is String Then
                    Dim i = Rs.Names.FindIndex(Function(n) String.Equals(n, Index, StringComparison.OrdinalIgnoreCase))
                    If i < 0 Then Throw New ArgumentException("Item cannot be found in the collection: " & Index)
                    Return New Field(Rs, i)
                End If
                Return New Field(Rs, CInt(Index))
            End Get
        End Property
    End Class

    Public Class Field
        Private ReadOnly Rs As Recordset, I As Integer
        Friend Sub New(rs As Recordset, i As Integer)
            Me.Rs = rs : Me.I = i
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Rs.Names(I)
            End Get
        End Property

        Public Property Value As Object
            Get
                Return Rs.Rows(Rs.Pos)(I)
            End Get
            Set(v As Object)
                Rs.Rows(Rs.Pos)(I) = v : Rs.Changed.Add(I)
            End Set
        End Property
    End Class

    Public Class Command
        Public Property ActiveConnection As Connection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New Parameters

        ''' <summary>
        ''' Only Value is kept; Name, Type, Direction and Size are ignored, so parameters bind by
        ''' order alone, where ADODB also keeps and checks them.
        ''' </summary>
        Public Function CreateParameter(Name As String, Optional Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional Size As Integer = 0, Optional Value As Object = Nothing) As Parameter
            Return New Parameter With {.Value = Value}
        End Function

        Public Sub Execute()
            Using k = ActiveConnection.Cmd(CommandText, Parameters.Items.ConvertAll(Function(p) p.Value)) : k.ExecuteNonQuery() : End Using
        End Sub
    End Class

    Public Class Parameters
        Friend Items As New List(Of Parameter)
        Public Sub Append(p As Parameter)
            Items.Add(p)
        End Sub
    End Class

    Public Class Parameter
        Public Property Value As Object
    End Class
End Namespace
