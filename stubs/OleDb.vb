' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0) behind System.Data.OleDb, which
' neither Mono nor Linux has. Compiled into the program, these classes take the place of
' System.Data's classes of the same names. They hold only the members that Form1 calls and carry
' out the statements that Form1 writes, on the database file that the DAO stand-in (DAO.vb) also
' reads and writes. Each call loads the file and writes it back only when its statement succeeded.

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String

        ''' <summary>
        ''' The file named after "Data Source" in the connection string.
        ''' </summary>
        Friend ReadOnly Property Soubor As String
            Get
                Return Regex.Match(ConnectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim()
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Gives the adapter the INSERT that Update runs.
    ''' </summary>
    Public Class OleDbCommandBuilder
        Public Sub New(adapter As OleDbDataAdapter)
            adapter.MaPrikazVlozeni = True
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly prikaz As String
        Private ReadOnly spojeni As OleDbConnection
        Friend MaPrikazVlozeni As Boolean

        Public Sub New(prikaz As String, spojeni As OleDbConnection)
            Me.prikaz = Regex.Replace(prikaz.Trim(), "\s+", " ")
            Me.spojeni = spojeni
        End Sub

        ''' <summary>
        ''' A SELECT puts the table's columns and rows into the given table; any other statement
        ''' is carried out and gives no rows.
        ''' </summary>
        Public Sub Fill(cil As DataTable)
            Dim data = DAO.SouborDatabaze.Nacti(spojeni.Soubor)
            If VybranaTabulka() = "" Then
                Proved(data)
                DAO.SouborDatabaze.Uloz(data, spojeni.Soubor)
                Return
            End If
            Dim zdroj = Tabulka(data, VybranaTabulka())
            For Each sloupec As DataColumn In zdroj.Columns
                cil.Columns.Add(sloupec.ColumnName, sloupec.DataType)
            Next
            For Each radek As DataRow In zdroj.Rows
                cil.Rows.Add(radek.ItemArray)
            Next
            cil.AcceptChanges()
        End Sub

        Public Sub Fill(data As DataSet, jmeno As String)
            Fill(If(data.Tables(jmeno), data.Tables.Add(jmeno)))
        End Sub

        ''' <summary>
        ''' Inserts the added rows into the table of the adapter's SELECT.
        ''' </summary>
        Public Sub Update(data As DataSet, jmeno As String)
            Dim pridane = data.Tables(jmeno).Select("", "", DataViewRowState.Added)
            If pridane.Length = 0 Then Return
            If Not MaPrikazVlozeni Then Throw New InvalidOperationException("Update requires a valid InsertCommand when passed DataRow collection with new rows.")
            Dim soubor = DAO.SouborDatabaze.Nacti(spojeni.Soubor)
            Dim cil = Tabulka(soubor, VybranaTabulka())
            For Each radek In pridane
                Dim novy = cil.NewRow()
                For Each sloupec As DataColumn In cil.Columns
                    If Not sloupec.AutoIncrement Then novy(sloupec) = radek(sloupec.ColumnName)
                Next
                cil.Rows.Add(novy)
            Next
            DAO.SouborDatabaze.Uloz(soubor, spojeni.Soubor)
            data.Tables(jmeno).AcceptChanges()
        End Sub

        Public Sub Dispose()
        End Sub

        ''' <summary>
        ''' The table of the adapter's "SELECT * FROM t"; empty for any other statement.
        ''' </summary>
        Private Function VybranaTabulka() As String
            Return Regex.Match(prikaz, "^SELECT \* FROM (\w+)$", RegexOptions.IgnoreCase).Groups(1).Value
        End Function

        Private Shared Function Tabulka(data As DataSet, jmeno As String) As DataTable
            If Not data.Tables.Contains(jmeno) Then Throw New InvalidOperationException("Table not found: " & jmeno)
            Return data.Tables(jmeno)
        End Function

        ''' <summary>
        ''' CREATE TABLE, DROP TABLE, ALTER TABLE ... ADD COLUMN and UPDATE ... SET without WHERE.
        ''' </summary>
        Private Sub Proved(data As DataSet)
            Dim m = Regex.Match(prikaz, "^CREATE TABLE (\w+) ?\((.*)\)$", RegexOptions.IgnoreCase)
            If m.Success Then
                If data.Tables.Contains(m.Groups(1).Value) Then Throw New InvalidOperationException("Table already exists: " & m.Groups(1).Value)
                PridejSloupce(data.Tables.Add(m.Groups(1).Value), m.Groups(2).Value)
                Return
            End If
            m = Regex.Match(prikaz, "^DROP TABLE (\w+)$", RegexOptions.IgnoreCase)
            If m.Success Then
                data.Tables.Remove(Tabulka(data, m.Groups(1).Value))
                Return
            End If
            m = Regex.Match(prikaz, "^ALTER TABLE (\w+) ADD COLUMN (.*)$", RegexOptions.IgnoreCase)
            If m.Success Then
                PridejSloupce(Tabulka(data, m.Groups(1).Value), m.Groups(2).Value)
                Return
            End If
            m = Regex.Match(prikaz, "^UPDATE (\w+) SET (?:(\w+) ?= ?'([^']*)'(?:, |$))+$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New InvalidOperationException("Syntax error: " & prikaz)
            Dim t = Tabulka(data, m.Groups(1).Value)
            For i = 0 To m.Groups(2).Captures.Count - 1
                Dim sloupec = t.Columns(m.Groups(2).Captures(i).Value)
                If sloupec Is Nothing Then Throw New InvalidOperationException("Column not found: " & m.Groups(2).Captures(i).Value)
                Dim hodnota = Convert.ChangeType(m.Groups(3).Captures(i).Value, sloupec.DataType, CultureInfo.CurrentCulture)
                For Each radek As DataRow In t.Rows
                    radek(sloupec) = hodnota
                Next
            Next
        End Sub

        ''' <summary>
        ''' Adds the columns of a definition list to the table.
        ''' </summary>
        Private Shared Sub PridejSloupce(t As DataTable, definice As String)
            For Each polozka In definice.Split(","c)
                Dim m = Regex.Match(polozka.Trim(), "^(\w+) (AUTOINCREMENT|VARCHAR\((\d+)\)|INT|YESNO|DATETIME)((?: NOT NULL| NULL| PRIMARY KEY| DEFAULT \S+)*)$", RegexOptions.IgnoreCase)
                If Not m.Success Then Throw New InvalidOperationException("Syntax error in field definition: " & polozka)
                Dim typ = m.Groups(2).Value.ToUpper()
                Dim sloupec = t.Columns.Add(m.Groups(1).Value, If(typ = "YESNO", GetType(Boolean), If(typ = "DATETIME", GetType(Date), If(m.Groups(3).Success, GetType(String), GetType(Integer)))))
                If typ = "AUTOINCREMENT" Then sloupec.AutoIncrement = True : sloupec.AutoIncrementSeed = 1
                If m.Groups(3).Success Then sloupec.MaxLength = CInt(m.Groups(3).Value)
                Dim volby = m.Groups(4).Value.ToUpper()
                If volby.Contains(" NOT NULL") Then sloupec.AllowDBNull = False
                If volby.Contains(" PRIMARY KEY") Then t.PrimaryKey = {sloupec}
                Dim vychozi = Regex.Match(volby, " DEFAULT (\S+)").Groups(1).Value
                If vychozi = "NOW()" Then
                    sloupec.ExtendedProperties("DefaultValue") = vychozi
                ElseIf vychozi <> "" Then
                    sloupec.DefaultValue = Convert.ChangeType(vychozi, sloupec.DataType, CultureInfo.InvariantCulture)
                End If
            Next
        End Sub
    End Class

End Namespace
