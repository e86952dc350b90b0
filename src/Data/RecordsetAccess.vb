Option Strict Off
Option Explicit On

Namespace Data
''' <summary>
''' Holds and provide an interface to the database's recordset
''' </summary>
''' <remarks>This class allows you to, not just type in SQL statments
''' and get the resulting recordset, but also can take parameters in the
''' way of functions and property-setters as an easy way to
''' manage the recordset</remarks>
Public Class RecordsetAccess
    Public Records As New ADODB.Recordset
    Private dbConnection As ADODB.Connection

    Public Sub New(ByRef connection As ADODB.Connection)
        dbConnection = connection
    End Sub


    Public Function InsertIfMissing(ByVal Table As String, ByVal Fieldname As String, ByVal value As String) As Boolean
        On Error GoTo elo

        Dim rs As New ADODB.Recordset

        ' Open the recordset
        rs.Open(ClientText.aev("") & Table & ClientText.aev("") & Fieldname & ClientText.aev("ᚚᚅ") & value & ClientText.aev("ᚄ"), dbConnection, 2, 3)

        If rs.EOF = True Then
            rs.AddNew(Fieldname, value)
            rs.Update()
            InsertIfMissing = True
        End If
        rs.Close()

ele:    Exit Function
elo:    : GoTo ele
    End Function

    ''' <summary>Execute a SQL statement and populate the recordset</summary>
    ''' <param name="SQL_Statment">The SQL statment to be executed</param>
    ''' <param name="dynamic">Does the recordset contain editable fields?</param>
    ''' <returns>True if successful</returns>
    Public Function Open(ByVal SQL_Statment As String, Optional ByVal dynamic As Boolean = False) As Boolean
        On Error GoTo elo

        If dynamic = False Then
            Records.Open(SQL_Statment, dbConnection)
        End If

        If dynamic = True Then
            Records.Open(SQL_Statment, dbConnection, 2, 3)
        End If

        Return True
ele:    Exit Function
elo:    : GoTo ele
    End Function

    ''' <summary>Change the fields value</summary>
    ''' <param name="Fieldname">Name of the field to change</param>
    ''' <param name="value">New value</param>
    ''' <returns>True if successful</returns>
    Public Function SetField(ByVal Fieldname As String, ByVal value As Object) As Boolean
        On Error GoTo elo
        Records.Fields(Fieldname).Value = value
        Return True
ele:    Exit Function
elo:    : GoTo ele
    End Function

    ''' <summary>Move to the correct record within the recordset</summary>
    ''' <param name="Offset">How many records to move</param>
    ''' <returns>True if successful</returns>
    ''' <remarks>Depending on what value is set for the length sent to
    ''' the function it will either move forward or backward within the recordset.</remarks>
    Public Function Move(ByVal Offset As Long) As Boolean
        On Error GoTo elo
        Records.Move(CInt(Offset))
        Return True
ele:    Exit Function
elo:    : GoTo ele
    End Function

    ''' <summary>Is the recordset past its last record (or not open)?</summary>
    Public Function EOF() As Boolean
        On Error GoTo elo
        EOF = True
        EOF = Records.EOF
ele:    Exit Function
elo:    : GoTo ele
    End Function

    ''' <summary>Value of a field of the current record</summary>
    ''' <param name="Fieldname">Name of the field</param>
    ''' <returns>The value, "" for NULL</returns>
    Public Function GetField(ByVal Fieldname As String) As Object
        On Error GoTo elo
        GetField = ""
        If Not IsDBNull(Records.Fields(Fieldname).Value) Then GetField = Records.Fields(Fieldname).Value
ele:    Exit Function
elo:    : GoTo ele
    End Function

    ''' <summary>Move to the next record</summary>
    Public Function MoveNext() As Boolean
        On Error GoTo elo
        Records.MoveNext()
        Return True
ele:    Exit Function
elo:    : GoTo ele
    End Function

    ''' <summary>Add a new record to the recordset</summary>
    Public Function AddNew() As Boolean
        On Error GoTo elo
        Records.AddNew()
        Return True
ele:    Exit Function
elo:    : GoTo ele
    End Function

    ''' <summary>Write the current record to the database</summary>
    Public Function Update() As Boolean
        On Error GoTo elo
        Records.Update()
        Return True
ele:    Exit Function
elo:    : GoTo ele
    End Function

    ''' <summary>Close the recordset</summary>
    Public Function Close() As Boolean
        On Error GoTo elo
        Records.Close()
        Return True
ele:    Exit Function
elo:    : GoTo ele
    End Function
End Class
End Namespace
