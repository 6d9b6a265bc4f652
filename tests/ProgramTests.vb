Public Class ProgramTests

    <Fact>
    Public Sub Start_UkazeHlavniOknoSTlacitky()
        Using program As New BeziciProgram()
            Assert.NotNull(program.Najdi("Aktualizace datab.*ze Data15\.mdb - .*\.7"))
            Assert.NotNull(program.Najdi("Aktualizovat strukturu datab.*ze"))
            Assert.NotNull(program.Najdi("Storno"))
        End Using
    End Sub

    <Fact>
    Public Sub Storno_UkonciProgram()
        Using program As New BeziciProgram()
            Assert.True(program.Klikni("Storno"))
            Assert.True(program.Skoncil())
        End Using
    End Sub

End Class
