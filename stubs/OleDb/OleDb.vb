' Stands in for the Microsoft ACE OLE DB provider, which Mono lacks (its own System.Data.OleDb
' throws "OleDb is not implemented"). Compiled into JK_Import_RO6 where the OS is not Windows; the
' workbook is read by the package ExcelDataReader. Only the members that Form1 calls are here.

Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports ExcelDataReader

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As Guid = Guid.NewGuid
    End Class

    ''' <summary>
    ''' A workbook named by the connection string's Data Source. Open reads every sheet into a
    ''' table named "Name$"; with HDR=YES (the default) the first row gives the column names, an
    ''' empty one "F" and its number. Empty cells are DBNull. A file that is no workbook throws.
    ''' </summary>
    Public Class OleDbConnection
        Inherits Component

        Private ReadOnly _plik As String
        Private ReadOnly _naglowki As Boolean
        Private _arkusze As DataSet

        Public Sub New(connectionString As String)
            _plik = Regex.Match(connectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim
            _naglowki = Not Regex.IsMatch(connectionString, "HDR\s*=\s*NO", RegexOptions.IgnoreCase)
        End Sub

        Public Sub Open()
            Dim dane As New DataSet
            Using plik = IO.File.OpenRead(_plik), czytnik = ExcelReaderFactory.CreateReader(plik)
                Do
                    Dim tabela = dane.Tables.Add(czytnik.Name & "$")
                    For i = 1 To czytnik.FieldCount
                        tabela.Columns.Add("F" & i, GetType(Object))
                    Next
                    Dim pierwszy = _naglowki
                    While czytnik.Read()
                        Dim wiersz = tabela.NewRow
                        For i = 0 To czytnik.FieldCount - 1
                            Dim wartosc = czytnik.GetValue(i)
                            If pierwszy And wartosc IsNot Nothing Then tabela.Columns(i).ColumnName = wartosc.ToString
                            wiersz(i) = If(wartosc, DBNull.Value)
                        Next
                        If Not pierwszy Then tabela.Rows.Add(wiersz)
                        pierwszy = False
                    End While
                Loop While czytnik.NextResult()
            End Using
            _arkusze = dane
        End Sub

        Public Sub Close()
            _arkusze = Nothing
        End Sub

        ''' <summary>The sheets that Open read; throws when the connection is not open.</summary>
        Friend Function Arkusze() As DataSet
            If _arkusze Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Return _arkusze
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            Close()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>Tables only: one row per sheet, its TABLE_NAME "Name$".</summary>
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            If schema <> OleDbSchemaGuid.Tables Then Throw New NotSupportedException("Only OleDbSchemaGuid.Tables.")
            Dim lista As New DataTable
            lista.Columns.Add("TABLE_NAME")
            lista.Columns.Add("TABLE_TYPE")
            For Each arkusz As DataTable In Arkusze.Tables
                lista.Rows.Add(arkusz.TableName, "TABLE")
            Next
            Return lista
        End Function
    End Class

    Public Class OleDbCommand
        Inherits Component

        Friend ReadOnly Sql As String
        Friend ReadOnly Polaczenie As OleDbConnection

        Public Sub New(cmdText As String, connection As OleDbConnection)
            Sql = cmdText
            Polaczenie = connection
        End Sub
    End Class

    ''' <summary>Fill takes "SELECT * FROM [Name$]": every row of that sheet.</summary>
    Public Class OleDbDataAdapter
        Inherits Component

        Private ReadOnly _polecenie As OleDbCommand

        Public Sub New(selectCommand As OleDbCommand)
            _polecenie = selectCommand
        End Sub

        Public Function Fill(dataTable As DataTable) As Integer
            Dim nazwa = Regex.Match(_polecenie.Sql, "^\s*SELECT\s+\*\s+FROM\s+\[([^\]]+)\]\s*$", RegexOptions.IgnoreCase).Groups(1).Value
            Dim arkusze = _polecenie.Polaczenie.Arkusze()
            Dim arkusz = If(nazwa = "", Nothing, arkusze.Tables(nazwa))
            If arkusz Is Nothing Then Throw New ArgumentException("Unsupported query or unknown sheet: " & _polecenie.Sql)
            dataTable.Merge(arkusz)
            Return arkusz.Rows.Count
        End Function
    End Class

End Namespace
