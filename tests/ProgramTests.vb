''' <summary>
''' The program's jobs, each through the built program started and clicked as a person does.
''' All in one class, so that no two programs share the display at once.
''' </summary>
Public Class ProgramTests

    <Fact>
    Public Sub Start_UkazeHlavniOknoSTlacitky()
        Using program As New BeziciProgram()
            ' Najdi matches the pattern against the whole window name, so ".*" stands for each
            ' non-ASCII letter and "\." for a literal dot. A window that never appears ends in a
            ' TimeoutException after 60 seconds, not in Nothing.
            Assert.NotNull(program.Najdi("Aktualizace datab.*ze Data15\.mdb - .*\.7"))
            Assert.NotNull(program.Najdi("Aktualizovat strukturu datab.*ze"))
            Assert.NotNull(program.Najdi("Storno"))
        End Using
    End Sub

    <Fact>
    Public Sub Storno_UkonciProgram()
        Using program As New BeziciProgram()
            Assert.NotNull(program.Klikni("Storno"))
            ' Skoncil waits at most 30 seconds for the process to exit and reports whether it did.
            Assert.True(program.Skoncil())
        End Using
    End Sub

    <Fact>
    Public Sub Aktualizace_DoplniTabulkyASloupceAUkonciProgram()
        Using program As New BeziciProgram()
            ' The lower bound is set one second early, which leaves slack for the times the update
            ' writes into the Cas columns.
            Dim pred = Date.Now.AddSeconds(-1)
            Assert.Equal(1, program.Aktualizuj("Yes"))
            Dim po = Date.Now
            Assert.True(program.Skoncil())
            Dim data = program.Data()

            Dim uzivatele = data.Tables("Uzivatele")
            ' Skip(1) leaves the first column out, so only the remaining values of the single row
            ' are compared.
            Assert.Equal(New Object() {"admin", "Správce programu Ryby", 0, True, False, False, False, False}, uzivatele.Rows.Cast(Of DataRow).Single().ItemArray.Skip(1).ToArray())
            For Each pole In {"P1", "P2", "P3", "P4", "P5"}
                ' DAO Properties.Append keeps each property in the column's ExtendedProperties.
                ' WriteXml with the schema stores these, and they are read back here.
                Assert.Equal("106", CStr(uzivatele.Columns(pole).ExtendedProperties("DisplayControl")))
                Assert.Equal("Yes/No", CStr(uzivatele.Columns(pole).ExtendedProperties("Format")))
            Next
            Assert.Equal(0, data.Tables("Pripojeni").Rows.Count)
            Assert.Equal(New Object() {7100, 850, 7600, 850, 6600, 1900, 3100, 2350, 3000, 2800, 4200, 3300, 6100, 3300}, data.Tables("TiskPrukazuMRS").Rows.Cast(Of DataRow).Single().ItemArray.Skip(1).ToArray())

            Dim cleni = data.Tables("Cleni")
            ' Only columns whose names begin with "Cas" are taken. All 55 must exist, and every
            ' one of the three rows must hold a time between pred and po.
            Dim casy = cleni.Columns.Cast(Of DataColumn).Where(Function(sloupec) sloupec.ColumnName.StartsWith("Cas")).ToList()
            Assert.Equal(55, casy.Count)
            Assert.Equal(3, cleni.Rows.Count)
            For Each radek As DataRow In cleni.Rows
                For Each sloupec In casy
                    Assert.InRange(CDate(radek(sloupec)), pred, po)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ChybejiciDatabaze_KazdyKrokOhlasiChybuAProgramSkonci()
        Using program As New BeziciProgram()
            ' The file is deleted after the program has started, before the click that begins the
            ' update.
            File.Delete(program.Databaze)
            ' Uzivatele, Pripojeni, TiskPrukazuMRS and the Cas* columns each report a failure, then Hotovo.
            Assert.Equal(5, program.Aktualizuj("Yes"))
        End Using
    End Sub

    <Fact>
    Public Sub Otazky_DvakratNeNechaDatabaziNeAnoPokracuje()
        Using program As New BeziciProgram()
            ' The bytes are kept to show that two No answers and then Storno leave the file
            ' exactly as it was.
            Dim puvodni = File.ReadAllBytes(program.Databaze)
            program.Klikni("Aktualizovat strukturu datab.*ze")
            Assert.True(program.Odpovez("No"))
            Assert.True(program.Odpovez("No"))
            Assert.NotNull(program.Klikni("Storno"))
            Assert.True(program.Skoncil())
            Assert.Equal(puvodni, File.ReadAllBytes(program.Databaze))
        End Using
        Using program As New BeziciProgram()
            Assert.Equal(1, program.Aktualizuj("No", "Yes"))
            Assert.Equal(1, program.Data().Tables("Uzivatele").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DruhaAktualizace_HlasiHotoveANicNezdvoji()
        Using prvni As New BeziciProgram()
            prvni.Aktualizuj("Yes")
            ' Aktualizuj returns only once the first program has ended. The second program then
            ' works on its own copy of the file the first one updated.
            Using druhy As New BeziciProgram(prvni.Databaze)
                ' Uzivatele, TiskPrukazuMRS and the Cas* columns are reported as present, then Hotovo.
                Assert.Equal(4, druhy.Aktualizuj("Yes"))
                Dim pred = prvni.Data()
                Dim po = druhy.Data()
                Assert.Equal(1, po.Tables("Uzivatele").Rows.Count)
                Assert.Equal(1, po.Tables("TiskPrukazuMRS").Rows.Count)
                For i = 0 To 2
                    ' Row by row equality of Cleni shows that the second run rewrote no Cas time.
                    Assert.Equal(pred.Tables("Cleni").Rows(i).ItemArray, po.Tables("Cleni").Rows(i).ItemArray)
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PrazdnaTiskPrukazuMRS_JeZnovuVytvorenaSVychozimRadkem()
        Using program As New BeziciProgram()
            Dim data = program.Data()
            ' Tables.Add throws if the copied file already holds TiskPrukazuMRS. The table added
            ' here has one column, Stary, and no rows.
            data.Tables.Add("TiskPrukazuMRS").Columns.Add("Stary", GetType(Integer))
            data.WriteXml(program.Databaze, XmlWriteMode.WriteSchema)
            Assert.Equal(1, program.Aktualizuj("Yes"))
            Dim tisk = program.Data().Tables("TiskPrukazuMRS")
            ' Without Stary, the table must have been dropped and created again rather than
            ' extended.
            Assert.False(tisk.Columns.Contains("Stary"))
            Assert.Equal(7100, tisk.Rows.Cast(Of DataRow).Single()("CisloMOX"))
        End Using
    End Sub

End Class
