' Stand-in for ADO (the Windows COM library ADODB), which cannot be had here: just the members that
' MelraDex calls, and what the Excel stand-in reads of a recordset. The work is handed on to
' MySqlConnector against the MySQL-dialect database.
Imports System.Collections.Generic
Imports MySqlConnector

Namespace ADODB

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Class Connection
        Private _conn As MySqlConnection

        Public ReadOnly Property State As Integer
            Get
                Return If(_conn IsNot Nothing AndAlso _conn.State = Data.ConnectionState.Open, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public Sub Open(ByVal ConnectionString As String, ByVal UserID As String, ByVal Password As String)
            Dim builder As New MySqlConnectionStringBuilder(ConnectionString) With {.UserID = UserID, .Password = Password}
            Dim conn As New MySqlConnection(builder.ConnectionString)
            conn.Open()
            _conn = conn
        End Sub

        Public Sub Close()
            _conn.Close()
        End Sub

        ''' <summary>Runs the command and reads all its records into a new recordset.</summary>
        Public Function Execute(ByVal CommandText As String, ByRef RecordsAffected As Long) As Recordset
            Dim rs As New Recordset
            Using cmd As New MySqlCommand(CommandText, _conn), reader = cmd.ExecuteReader()
                rs.Names = Enumerable.Range(0, reader.FieldCount).Select(AddressOf reader.GetName).ToArray()
                While reader.Read()
                    Dim values(reader.FieldCount - 1) As Object
                    reader.GetValues(values)
                    rs.Records.Add(values)
                End While
                RecordsAffected = reader.RecordsAffected
            End Using
            Return rs
        End Function
    End Class

    Public Class Recordset
        Friend Names As String() = {}
        Friend ReadOnly Records As New List(Of Object())
        Friend Position As Integer

        Public ReadOnly Property Fields As Field()
            Get
                Return Enumerable.Range(0, Names.Length).Select(Function(i) New Field(Me, i)).ToArray()
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return Position >= Records.Count
            End Get
        End Property

        Public Sub MoveNext()
            ' Past the end this only grows Position, where ADO raises an error once EOF is already
            ' True.
            Position += 1
        End Sub
    End Class

    Public Class Field
        Private ReadOnly _rs As Recordset
        Private ReadOnly _index As Integer

        Friend Sub New(ByVal rs As Recordset, ByVal index As Integer)
            _rs = rs
            _index = index
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _rs.Names(_index)
            End Get
        End Property

        Public ReadOnly Property Value As Object
            Get
                Return _rs.Records(_rs.Position)(_index)
            End Get
        End Property
    End Class

End Namespace
