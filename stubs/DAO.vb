' Stand-in for DAO, the COM library of the Access database engine, which this machine does not
' have. It holds only the members that Form1.Uzivatele calls. The database file is the one that
' the OLE DB stand-in (OleDb.vb) reads and writes: a DataSet written with its schema.

Namespace Global.DAO

    Public Enum DataTypeEnum
        dbInteger = 3
        dbText = 10
    End Enum

    ''' <summary>
    ''' Reads and writes the database file for both stand-ins.
    ''' </summary>
    Friend Module SouborDatabaze
        Function Nacti(cesta As String) As DataSet
            Dim data As New DataSet()
            data.ReadXml(cesta, XmlReadMode.ReadSchema)
            Return data
        End Function

        Sub Uloz(data As DataSet, cesta As String)
            data.WriteXml(cesta, XmlWriteMode.WriteSchema)
        End Sub
    End Module

    Public Class DBEngine
        Public Function OpenDatabase(cesta As String) As Database
            Return New Database(cesta)
        End Function
    End Class

    Public Class Database
        Private ReadOnly cesta As String
        Private ReadOnly data As DataSet

        Friend Sub New(cesta As String)
            Me.cesta = cesta
            data = Nacti(cesta)
        End Sub

        Public ReadOnly Property TableDefs(jmeno As String) As TableDef
            Get
                If Not data.Tables.Contains(jmeno) Then Throw New ArgumentException("Item not found in this collection: " & jmeno)
                Return New TableDef(data.Tables(jmeno))
            End Get
        End Property

        Public Sub Close()
            Uloz(data, cesta)
        End Sub
    End Class

    Public Class TableDef
        Private ReadOnly tabulka As DataTable

        Friend Sub New(tabulka As DataTable)
            Me.tabulka = tabulka
        End Sub

        Public ReadOnly Property Fields(jmeno As String) As Field
            Get
                If Not tabulka.Columns.Contains(jmeno) Then Throw New ArgumentException("Item not found in this collection: " & jmeno)
                Return New Field(tabulka.Columns(jmeno))
            End Get
        End Property
    End Class

    Public Class Field
        Public ReadOnly Properties As Properties

        Friend Sub New(sloupec As DataColumn)
            Properties = New Properties(sloupec)
        End Sub

        Public Function CreateProperty(jmeno As String, typ As DataTypeEnum, hodnota As Object) As [Property]
            Return New [Property] With {.Name = jmeno, .Value = hodnota}
        End Function
    End Class

    ''' <summary>
    ''' The properties of a field, kept as the column's ExtendedProperties.
    ''' </summary>
    Public Class Properties
        Private ReadOnly sloupec As DataColumn

        Friend Sub New(sloupec As DataColumn)
            Me.sloupec = sloupec
        End Sub

        Public Sub Append(vlastnost As [Property])
            If sloupec.ExtendedProperties.Contains(vlastnost.Name) Then Throw New ArgumentException("Property already exists: " & vlastnost.Name)
            sloupec.ExtendedProperties.Add(vlastnost.Name, vlastnost.Value)
        End Sub
    End Class

    Public Class [Property]
        Public Name As String
        Public Value As Object
    End Class

End Namespace
