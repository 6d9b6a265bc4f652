' Upgrades the structure of an Access (Jet) database file that sits next to the executable. A
' click on Button1 builds the file path, asks twice about a backup, then runs four schema steps: a
' users table with a default admin row, a connection log table, a print-layout table with default
' coordinates, and timestamp columns on the member table. Each step builds its own OleDbConnection
' from the shared path field, which must be set before any step runs. DDL statements are sent
' through OleDbDataAdapter.Fill, which executes the command text even though no rows come back.
' Errors are shown in message boxes, later steps still run, and the program then ends.
Imports System.Data.OleDb


Public Class Form1
    ''' <summary>
    ''' Full path to Data15.mdb, set only in Button1_Click; every step reads it for the Jet
    ''' connection string, and Uzivatele also passes it to DAO OpenDatabase, so the steps depend on
    ''' the click having run first.
    ''' </summary>
    Dim AdresaDatabaze As String

    ''' <summary>
    ''' Adds one DATETIME column to Cleni for each tracked member field (prefix Cas plus the field
    ''' name), then stamps every existing row with the current time. If the ALTER fails, for example
    ''' because the columns already exist, the method returns before the UPDATE, so stamps already
    ''' stored are not overwritten.
    ''' </summary>
    Private Sub CleniCasy()
        Dim Spojeni As New OleDbConnection
        Dim dataAdapter As OleDbDataAdapter
        Dim dataTabulka As DataTable

        Dim retezSql As String

        ' The path is appended as is after "Data Source = ", with no quoting.
        Spojeni.ConnectionString =
                "PROVIDER=Microsoft.Jet.OLEDB.4.0;" &
                "Data Source = " & AdresaDatabaze

        ' All columns are added by one ALTER TABLE statement. If any of the names already exists,
        ' the statement raises an error, and the Catch below treats that as a database that was
        ' already upgraded. DEFAULT NOW() covers rows inserted later, and the UPDATE below stamps
        ' the rows already present.
        retezSql = "ALTER TABLE Cleni ADD COLUMN " &
            "CasTitulPred DATETIME DEFAULT NOW(), " &
            "CasTitulZa DATETIME DEFAULT NOW(), " &
            "CasJmeno DATETIME DEFAULT NOW(), " &
            "CasPrijmeni DATETIME DEFAULT NOW(), " &
            "CasDatumNarozeni DATETIME DEFAULT NOW(), " &
            "CasSkupina2014 DATETIME DEFAULT NOW(), " &
            "CasSkupina2015 DATETIME DEFAULT NOW(), " &
            "CasSkupina2016 DATETIME DEFAULT NOW(), " &
            "CasSkupina2017 DATETIME DEFAULT NOW(), " &
            "CasSkupina2018 DATETIME DEFAULT NOW(), " &
            "CasSkupina2019 DATETIME DEFAULT NOW(), " &
            "CasSkupina2020 DATETIME DEFAULT NOW(), " &
            "CasVekovaSkupina2014	DATETIME DEFAULT NOW(), " &
            "CasVekovaSkupina2015 DATETIME DEFAULT NOW(), " &
            "CasVekovaSkupina2016 DATETIME DEFAULT NOW(), " &
            "CasVekovaSkupina2017 DATETIME DEFAULT NOW(), " &
            "CasVekovaSkupina2018	DATETIME DEFAULT NOW(), " &
            "CasVekovaSkupina2019 DATETIME DEFAULT NOW(), " &
            "CasVekovaSkupina2020 DATETIME DEFAULT NOW(), " &
            "CasStavClenstvi2014 DATETIME DEFAULT NOW(), " &
            "CasStavClenstvi2015 DATETIME DEFAULT NOW(), " &
            "CasStavClenstvi2016 DATETIME DEFAULT NOW(), " &
            "CasStavClenstvi2017 DATETIME DEFAULT NOW(), " &
            "CasStavClenstvi2018 DATETIME DEFAULT NOW(), " &
            "CasStavClenstvi2019 DATETIME DEFAULT NOW(), " &
            "CasStavClenstvi2020 DATETIME DEFAULT NOW(), " &
            "CasClenOdRoku DATETIME DEFAULT NOW(), " &
            "CasBrigadniVyuziti DATETIME DEFAULT NOW(), " &
            "CasBrigadniOmezeni2014 DATETIME DEFAULT NOW(), " &
            "CasBrigadniOmezeni2015 DATETIME DEFAULT NOW(), " &
            "CasBrigadniOmezeni2016 DATETIME DEFAULT NOW(), " &
            "CasBrigadniOmezeni2017 DATETIME DEFAULT NOW(), " &
            "CasBrigadniOmezeni2018 DATETIME DEFAULT NOW(), " &
            "CasBrigadniOmezeni2019 DATETIME DEFAULT NOW(), " &
            "CasBrigadniOmezeni2020 DATETIME DEFAULT NOW(), " &
            "CasEmail DATETIME DEFAULT NOW(), " &
            "CasTelefon DATETIME DEFAULT NOW(), " &
            "CasUlice DATETIME DEFAULT NOW(), " &
            "CasCP DATETIME DEFAULT NOW(), " &
            "CasMesto DATETIME DEFAULT NOW(), " &
            "CasPSC DATETIME DEFAULT NOW(), " &
            "CasPlatceBrigad DATETIME DEFAULT NOW(), " &
            "CasZena DATETIME DEFAULT NOW(), " &
            "CasZnacka DATETIME DEFAULT NOW(), " &
            "CasListekVydal DATETIME DEFAULT NOW(), " &
            "CasListekCislo DATETIME DEFAULT NOW(), " &
            "CasListekPlatnost DATETIME DEFAULT NOW(), " &
            "CasZnamka2014 DATETIME DEFAULT NOW(), " &
            "CasZnamka2015 DATETIME DEFAULT NOW(), " &
            "CasZnamka2016 DATETIME DEFAULT NOW(), " &
            "CasZnamka2017 DATETIME DEFAULT NOW(), " &
            "CasZnamka2018 DATETIME DEFAULT NOW(), " &
            "CasZnamka2019 DATETIME DEFAULT NOW(), " &
            "CasZnamka2020 DATETIME DEFAULT NOW(), " &
            "CasUpozorneni DATETIME DEFAULT NOW()"

        ' Fill executes the non-SELECT statement and leaves the DataTable empty; only the
        ' exception path matters here.
        dataAdapter = New OleDbDataAdapter(retezSql, Spojeni)
        dataTabulka = New DataTable
        Try
            dataAdapter.Fill(dataTabulka)
        Catch ex As Exception
            MsgBox("Vaše databáze již obsahuje pole pro vytvoření časových razítek polí na kartách členů nebo se toto nastavení nepodařilo provést!" & ex.ToString)
            Exit Sub
        End Try
        dataAdapter.Dispose()

        ' No WHERE clause, so every row of Cleni is stamped. Date.Now is converted to text in the
        ' current culture's date format and placed between quotes, and Jet has to convert that
        ' text into the DATETIME columns.
        retezSql = "UPDATE Cleni SET " &
            "CasTitulPred = '" & Date.Now & "', " &
            "CasTitulZa = '" & Date.Now & "', " &
            "CasJmeno = '" & Date.Now & "', " &
            "CasPrijmeni = '" & Date.Now & "', " &
            "CasDatumNarozeni = '" & Date.Now & "', " &
            "CasSkupina2014 = '" & Date.Now & "', " &
            "CasSkupina2015 = '" & Date.Now & "', " &
            "CasSkupina2016 = '" & Date.Now & "', " &
            "CasSkupina2017 = '" & Date.Now & "', " &
            "CasSkupina2018 = '" & Date.Now & "', " &
            "CasSkupina2019 = '" & Date.Now & "', " &
            "CasSkupina2020 = '" & Date.Now & "', " &
            "CasVekovaSkupina2014 = '" & Date.Now & "', " &
            "CasVekovaSkupina2015 = '" & Date.Now & "', " &
            "CasVekovaSkupina2016 = '" & Date.Now & "', " &
            "CasVekovaSkupina2017 = '" & Date.Now & "', " &
            "CasVekovaSkupina2018 = '" & Date.Now & "', " &
            "CasVekovaSkupina2019 = '" & Date.Now & "', " &
            "CasVekovaSkupina2020 = '" & Date.Now & "', " &
            "CasStavClenstvi2014 = '" & Date.Now & "', " &
            "CasStavClenstvi2015 = '" & Date.Now & "', " &
            "CasStavClenstvi2016 = '" & Date.Now & "', " &
            "CasStavClenstvi2017 = '" & Date.Now & "', " &
            "CasStavClenstvi2018 = '" & Date.Now & "', " &
            "CasStavClenstvi2019 = '" & Date.Now & "', " &
            "CasStavClenstvi2020 = '" & Date.Now & "', " &
            "CasClenOdRoku = '" & Date.Now & "', " &
            "CasBrigadniVyuziti = '" & Date.Now & "', " &
            "CasBrigadniOmezeni2014 = '" & Date.Now & "', " &
            "CasBrigadniOmezeni2015 = '" & Date.Now & "', " &
            "CasBrigadniOmezeni2016 = '" & Date.Now & "', " &
            "CasBrigadniOmezeni2017 = '" & Date.Now & "', " &
            "CasBrigadniOmezeni2018 = '" & Date.Now & "', " &
            "CasBrigadniOmezeni2019 = '" & Date.Now & "', " &
            "CasBrigadniOmezeni2020  = '" & Date.Now & "', " &
            "CasEmail = '" & Date.Now & "', " &
            "CasTelefon = '" & Date.Now & "', " &
            "CasUlice = '" & Date.Now & "', " &
            "CasCP = '" & Date.Now & "', " &
            "CasMesto = '" & Date.Now & "', " &
            "CasPSC = '" & Date.Now & "', " &
            "CasPlatceBrigad = '" & Date.Now & "', " &
            "CasZena = '" & Date.Now & "', " &
            "CasZnacka = '" & Date.Now & "', " &
            "CasListekVydal = '" & Date.Now & "', " &
            "CasListekCislo = '" & Date.Now & "', " &
            "CasListekPlatnost = '" & Date.Now & "', " &
            "CasZnamka2014 = '" & Date.Now & "', " &
            "CasZnamka2015 = '" & Date.Now & "', " &
            "CasZnamka2016 = '" & Date.Now & "', " &
            "CasZnamka2017 = '" & Date.Now & "', " &
            "CasZnamka2018 = '" & Date.Now & "', " &
            "CasZnamka2019 = '" & Date.Now & "', " &
            "CasZnamka2020 = '" & Date.Now & "', " &
            "CasUpozorneni = '" & Date.Now & "'"

        ' A new adapter runs the UPDATE on the same connection object. The Catch has no Exit Sub
        ' because nothing follows it.
        dataAdapter = New OleDbDataAdapter(retezSql, Spojeni)
        dataTabulka = New DataTable
        Try
            dataAdapter.Fill(dataTabulka)
        Catch ex As Exception
            MsgBox("Nepodařilo se uložit časová razítka záznamů..." & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Makes sure the Uzivatele table exists, sets Access display properties on its flag columns P1
    ''' to P5 through DAO, then inserts an admin row. A table with rows stops the method. A missing
    ''' table (the SELECT throws) is created. An existing empty table falls through to the DAO and
    ''' insert steps unchanged.
    ''' </summary>
    Private Sub Uzivatele()
        Dim polozkaTypu As DAO.Field
        Dim engine As DAO.DBEngine
        Dim db As DAO.Database

        Dim Spojeni As New OleDbConnection
        Dim dataAdapter As OleDbDataAdapter
        Dim dataset As DataSet

        Dim dataTabulka As DataTable
        Dim commandBuilder As OleDbCommandBuilder
        Dim dataRow As DataRow

        Dim retezSql As String

        Spojeni.ConnectionString =
        "PROVIDER=Microsoft.Jet.OLEDB.4.0;" &
        "Data Source = " & AdresaDatabaze

        retezSql = "SELECT * FROM Uzivatele"
        dataAdapter = New OleDbDataAdapter(retezSql, Spojeni)
        dataTabulka = New DataTable

        Try
            ' When the table exists but is empty, neither branch exits, so the code goes on to the
            ' property and insert steps.
            dataAdapter.Fill(dataTabulka)
            If dataTabulka.Rows.Count > 0 Then
                MsgBox("Vaše databáze již tabulku Uzivatele obsahuje! Nebude tedy doplněna!")
                Exit Sub
            End If
        Catch
            ' Uzivatel is the primary key, so each user name can appear once, up to 10 characters.
            ' ID only autoincrements and is not the key. Heslo defaults to 0.
            retezSql = "CREATE TABLE Uzivatele (" &
            "ID AUTOINCREMENT, Uzivatel VARCHAR(10) NOT NULL PRIMARY KEY, PopisUzivatele VARCHAR(50), Heslo INT NOT NULL DEFAULT 0, " &
            "P1 YESNO DEFAULT FALSE, " &
            "P2 YESNO DEFAULT FALSE, " &
            "P3 YESNO DEFAULT FALSE, " &
            "P4  YESNO DEFAULT FALSE, " &
            "P5  YESNO DEFAULT FALSE)"

            dataAdapter = New OleDbDataAdapter(retezSql, Spojeni)
            dataTabulka = New DataTable

            Try
                dataAdapter.Fill(dataTabulka)
            Catch ex As Exception
                MsgBox("Nepodařilo se vytvořit tabulku Uzivatele!" & vbCrLf & ex.ToString)
                Exit Sub
            End Try
        End Try
        'Vytvoření objektu pro manipulaci s databázemi
        engine = New DAO.DBEngine
        'Otevření databáze
        db = engine.OpenDatabase(AdresaDatabaze)
        'Nastavíme typ pole (ano/ne - check box)
        Try
            ' polozkaTypu holds the field only so CreateProperty can be called on it. The new
            ' property is appended to the same field, reached again through TableDefs.
            polozkaTypu = db.TableDefs("Uzivatele").Fields("P1")
            ' Properties.Append raises an error for a property name the field already has, as after
            ' an earlier run whose admin insert failed. The error is shown, and the database is still
            ' closed.
            db.TableDefs("Uzivatele").Fields("P1").Properties.Append(polozkaTypu.CreateProperty("DisplayControl", DAO.DataTypeEnum.dbInteger, 106))
            db.TableDefs("Uzivatele").Fields("P1").Properties.Append(polozkaTypu.CreateProperty("Format", DAO.DataTypeEnum.dbText, "Yes/No"))

            polozkaTypu = db.TableDefs("Uzivatele").Fields("P2")
            db.TableDefs("Uzivatele").Fields("P2").Properties.Append(polozkaTypu.CreateProperty("DisplayControl", DAO.DataTypeEnum.dbInteger, 106))
            db.TableDefs("Uzivatele").Fields("P2").Properties.Append(polozkaTypu.CreateProperty("Format", DAO.DataTypeEnum.dbText, "Yes/No"))

            polozkaTypu = db.TableDefs("Uzivatele").Fields("P3")
            db.TableDefs("Uzivatele").Fields("P3").Properties.Append(polozkaTypu.CreateProperty("DisplayControl", DAO.DataTypeEnum.dbInteger, 106))
            db.TableDefs("Uzivatele").Fields("P3").Properties.Append(polozkaTypu.CreateProperty("Format", DAO.DataTypeEnum.dbText, "Yes/No"))

            polozkaTypu = db.TableDefs("Uzivatele").Fields("P4")
            db.TableDefs("Uzivatele").Fields("P4").Properties.Append(polozkaTypu.CreateProperty("DisplayControl", DAO.DataTypeEnum.dbInteger, 106))
            db.TableDefs("Uzivatele").Fields("P4").Properties.Append(polozkaTypu.CreateProperty("Format", DAO.DataTypeEnum.dbText, "Yes/No"))

            polozkaTypu = db.TableDefs("Uzivatele").Fields("P5")
            db.TableDefs("Uzivatele").Fields("P5").Properties.Append(polozkaTypu.CreateProperty("DisplayControl", DAO.DataTypeEnum.dbInteger, 106))
            db.TableDefs("Uzivatele").Fields("P5").Properties.Append(polozkaTypu.CreateProperty("Format", DAO.DataTypeEnum.dbText, "Yes/No"))
        Catch ex As Exception
            MsgBox("Nepodařilo se nastavit pole P1 až P5 tabulky Uzivatele!" & vbCrLf & ex.ToString)
        End Try
        ' The DAO database is closed whether or not the property step failed, before OleDb reopens
        ' the file for the insert below.
        db.Close()

        db = Nothing
        engine = Nothing
        polozkaTypu = Nothing

        ' The SELECT gives the adapter the table schema, from which the command builder derives
        ' the INSERT used by Update. This Fill is outside any Try, so an exception here leaves the
        ' method and the click handler.
        dataAdapter = New OleDbDataAdapter("SELECT * FROM Uzivatele", Spojeni)
        dataset = New DataSet()
        dataAdapter.Fill(dataset, "Uzivatele")
        ' Attaching the command builder to the adapter is what lets Update generate the INSERT for
        ' the added row.
        commandBuilder = New OleDbCommandBuilder(dataAdapter)

        dataRow = dataset.Tables("Uzivatele").NewRow()
        dataRow("Uzivatel") = "admin"
        dataRow("PopisUzivatele") = "Správce programu Ryby"
        dataRow("Heslo") = 0
        ' The admin row gets only flag P1 set. Heslo 0 matches the column default.
        dataRow("P1") = True
        dataRow("P2") = False
        dataRow("P3") = False
        dataRow("P4") = False
        dataRow("P5") = False
        dataset.Tables("Uzivatele").Rows.Add(dataRow)

        Try
            ' Update sends one INSERT for the added row. A second "admin" would break the primary
            ' key and is reported here. If this fails, the table stays empty, and a later run
            ' follows the empty-table path again.
            dataAdapter.Update(dataset, "Uzivatele")
        Catch ex As Exception
            MsgBox("Nepodařilo se uložit základního uživatele! - " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the Pripojeni table only when selecting from it throws. An existing table with rows
    ''' gets a message. An existing empty table is left as it is, with no message.
    ''' </summary>
    Private Sub Pripojeni()
        Dim Spojeni As New OleDbConnection
        Dim dataAdapter As OleDbDataAdapter
        Dim dataTabulka As DataTable

        Dim retezSql As String

        Spojeni.ConnectionString =
        "PROVIDER=Microsoft.Jet.OLEDB.4.0;" &
        "Data Source = " & AdresaDatabaze

        retezSql = "SELECT * FROM Pripojeni"
        dataAdapter = New OleDbDataAdapter(retezSql, Spojeni)
        dataTabulka = New DataTable

        Try
            dataAdapter.Fill(dataTabulka)
            If dataTabulka.Rows.Count > 0 Then
                MsgBox("Vaše databáze již tabulku Pripojeni obsahuje! Nebude tedy doplněna!")
                Exit Sub
            End If
        Catch ex As Exception
            ' ID is the key here. Uzivatel has the same length as Uzivatele.Uzivatel, but no
            ' foreign key links the two tables.
            retezSql = "CREATE TABLE Pripojeni (" &
            "ID AUTOINCREMENT PRIMARY KEY, Uzivatel VARCHAR(10) NOT NULL, Datum DateTime)"

            dataAdapter = New OleDbDataAdapter(retezSql, Spojeni)
            dataTabulka = New DataTable

            Try
                dataAdapter.Fill(dataTabulka)
            Catch exTabulky As Exception
                MsgBox("Nepodařilo se vytvořit tabulku Pripojeni!" & vbCrLf & exTabulky.ToString)
                Exit Sub
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Creates the TiskPrukazuMRS table of X/Y print positions and stores one default row. The
    ''' branches that decide whether to create the table are described at the Fill below.
    ''' </summary>
    Private Sub TiskLegitimaceMRS()

        Dim Spojeni As New OleDbConnection
        Dim dataAdapter As OleDbDataAdapter
        Dim dataset As DataSet

        Dim dataTabulka As DataTable
        Dim commandBuilder As OleDbCommandBuilder
        Dim dataRow As DataRow

        Dim retezSql As String

        Spojeni.ConnectionString =
        "PROVIDER=Microsoft.Jet.OLEDB.4.0;" &
        "Data Source = " & AdresaDatabaze

        retezSql = "SELECT * FROM TiskPrukazuMRS"
        dataAdapter = New OleDbDataAdapter(retezSql, Spojeni)
        dataTabulka = New DataTable

        Try
            ' A missing table makes the SELECT throw, and the empty Catch lets creation go ahead.
            ' An existing table with rows is kept. An existing empty table is dropped and
            ' recreated. If the drop fails, the CREATE below fails too, and no default row is
            ' written.
            dataAdapter.Fill(dataTabulka)
            If dataTabulka.Rows.Count > 0 Then
                MsgBox("Vaše databáze již tabulku TiskPrukazuMRS obsahuje! Nebude tedy doplněna!")
                Exit Sub
            End If
            retezSql = "DROP TABLE TiskPrukazuMRS"
            dataAdapter = New OleDbDataAdapter(retezSql, Spojeni)
            dataTabulka = New DataTable

            Try
                dataAdapter.Fill(dataTabulka)
            Catch ex As Exception
                MsgBox("Nepodařilo se odstranit tabulku TiskPrukazuMRS!" & vbCrLf & ex.ToString)
            End Try
        Catch ex As Exception

        End Try

        ' Every coordinate column is NOT NULL except ClenMOX, so an inserted row must supply the
        ' other thirteen.
        retezSql = "CREATE TABLE TiskPrukazuMRS (" &
            "ID AUTOINCREMENT PRIMARY KEY, " &
            "CisloMOX INT NOT NULL, " &
            "CisloMOY INT NOT NULL, " &
            "CisloLegitimaceX INT NOT NULL, " &
            "CisloLegitimaceY INT NOT NULL, " &
            "DatumNarozeniX INT NOT NULL, " &
            "DatumNarozeniY INT NOT NULL, " &
            "JmenoX INT NOT NULL, " &
            "JmenoY INT NOT NULL, " &
            "AdresaX INT NOT NULL, " &
            "AdresaY INT NOT NULL, " &
            "ClenOdRokuX INT NOT NULL, " &
            "ClenOdRokuY INT NOT NULL, " &
            "ClenMOX  INT NULL, " &
            "ClenMOY INT NOT NULL)"

        dataAdapter = New OleDbDataAdapter(retezSql, Spojeni)
        dataTabulka = New DataTable
        Try
            dataAdapter.Fill(dataTabulka)
        Catch ex As Exception
            MsgBox("Nepodařilo se vytvořit tabulku TiskPrukazuMRS!" & vbCrLf & ex.ToString)
            Exit Sub
        End Try

        ' Same insert pattern as the admin user: read the new empty table for its schema, attach a
        ' command builder, add one row, then Update.
        dataAdapter = New OleDbDataAdapter("SELECT * FROM TiskPrukazuMRS", Spojeni)
        dataset = New DataSet()
        dataAdapter.Fill(dataset, "TiskPrukazuMRS")
        commandBuilder = New OleDbCommandBuilder(dataAdapter)

        dataRow = dataset.Tables("TiskPrukazuMRS").NewRow()
        ' The row sets all fourteen coordinate columns in X/Y pairs, so every NOT NULL constraint
        ' is met. ID is filled by AUTOINCREMENT.
        dataRow("CisloMOX") = 7100
        dataRow("CisloMOY") = 850
        dataRow("CisloLegitimaceX") = 7600
        dataRow("CisloLegitimaceY") = 850
        dataRow("DatumNarozeniX") = 6600
        dataRow("DatumNarozeniY") = 1900
        dataRow("JmenoX") = 3100
        dataRow("JmenoY") = 2350
        dataRow("AdresaX") = 3000
        dataRow("AdresaY") = 2800
        dataRow("ClenOdRokuX") = 4200
        dataRow("ClenOdRokuY") = 3300
        dataRow("ClenMOX") = 6100
        dataRow("ClenMOY") = 3300

        dataset.Tables("TiskPrukazuMRS").Rows.Add(dataRow)
        Try
            ' If this insert fails, the table stays empty, so a later run drops it, recreates it
            ' and tries the default row again.
            dataAdapter.Update(dataset, "TiskPrukazuMRS")
        Catch ex As Exception
            MsgBox("Nepodařilo se uložit základní nastavení tisku legitimace MRS! - " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the whole upgrade, then ends the application with End, even when individual steps only
    ''' showed error messages.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Cuts the last 24 characters off the executable path and appends Data15.mdb. For example,
        ' C:\Ryby\UpdateDatabaseTool15.exe, whose file name is 24 characters long, becomes
        ' C:\Ryby\Data15.mdb. A file name of any other length gives a different folder or file
        ' name.
        AdresaDatabaze = Mid(Application.ExecutablePath, 1, Len(Application.ExecutablePath) - 24) & "Data15.mdb"

        ' Answering Yes to the backup question goes straight on. Answering No asks again, and a
        ' second No cancels before any change is made.
        If (MsgBox("Vytvořili jste před touto aktualizací struktury databáze Data15.mdb zálohu tohoto aktualizovaného souboru?", MsgBoxStyle.YesNo) = MsgBoxResult.No) Then
            If (MsgBox("Bez zálohy databáze Data15.mdb nedoporučuji pokračovat v této aktualizaci! Přesto si přejete pokračovat?", MsgBoxStyle.YesNo) = MsgBoxResult.No) Then
                Exit Sub
            End If
        End If
        ' The steps touch separate tables and do not exit the handler on a reported failure, so
        ' each one runs even after an earlier step showed an error. An exception from the
        ' unguarded Fill calls in Uzivatele or TiskLegitimaceMRS would stop the sequence.
        Uzivatele()
        Pripojeni()
        TiskLegitimaceMRS()
        CleniCasy()
        MsgBox("Hotovo! Aktualizace struktury databáze je dokončena!")
        End
    End Sub

    ''' <summary>
    ''' Ends the application without touching the database.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        End
    End Sub
End Class
