''' <summary>
''' The built program, started with mono in a folder of its own beside a copy of a database
''' (the example stubs/Data15.mdb unless another is given), and its windows, found by name and
''' clicked with xdotool. No wait is without a time limit.
''' </summary>
Public Class BeziciProgram
    Implements IDisposable

    Private ReadOnly slozka As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly proces As Process
    Private ReadOnly kliknuta As New HashSet(Of String)

    Public Sub New(Optional zdroj As String = Nothing)
        Directory.CreateDirectory(slozka)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AktualizaceDatabaze7.exe"), Path.Combine(slozka, "AktualizaceDatabaze7.exe"))
        File.Copy(If(zdroj, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data15.mdb")), Databaze)
        proces = Process.Start(New ProcessStartInfo("mono", "AktualizaceDatabaze7.exe") With {.WorkingDirectory = slozka, .UseShellExecute = False})
    End Sub

    Public ReadOnly Property Databaze As String
        Get
            Return Path.Combine(slozka, "Data15.mdb")
        End Get
    End Property

    ''' <summary>
    ''' Waits for a visible window whose whole name fits the pattern and that has not been clicked
    ''' yet; Nothing when the program ends first. Mono stores the names as UTF-8 bytes under the
    ''' type STRING, so a pattern writes ".*" for a letter that is not ASCII.
    ''' </summary>
    Public Function Najdi(vzor As String) As String
        Dim konec = Date.Now.AddSeconds(60)
        Do Until proces.HasExited
            Dim okno = Okna(vzor).FirstOrDefault(Function(o) Not kliknuta.Contains(o))
            If okno IsNot Nothing Then Return okno
            If Date.Now > konec Then Throw New TimeoutException("Okno " & vzor & " se neobjevilo.")
            Thread.Sleep(200)
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Clicks the next window that fits the pattern and returns it; Nothing when the program ends
    ''' first.
    ''' </summary>
    Public Function Klikni(vzor As String) As String
        Dim okno = Najdi(vzor)
        If okno Is Nothing Then Return Nothing
        kliknuta.Add(okno)
        Xdotool("mousemove --window " & okno & " 5 5 click 1")
        Return okno
    End Function

    ''' <summary>
    ''' Clicks a button of a message box and waits until the box has closed, so that no later
    ''' click reaches the program while the box still holds it; False when the program ends first.
    ''' </summary>
    Public Function Odpovez(vzor As String) As Boolean
        Dim okno = Klikni(vzor)
        Dim konec = Date.Now.AddSeconds(60)
        Do While okno IsNot Nothing AndAlso Not proces.HasExited AndAlso Okna(vzor).Contains(okno)
            If Date.Now > konec Then Throw New TimeoutException("Okno " & vzor & " se nezavřelo.")
            Thread.Sleep(200)
        Loop
        Return okno IsNot Nothing
    End Function

    ''' <summary>
    ''' Clicks the update button and the given answers to its questions, then OK in each message
    ''' until the program ends; returns the number of messages.
    ''' </summary>
    Public Function Aktualizuj(ParamArray odpovedi As String()) As Integer
        Klikni("Aktualizovat strukturu datab.*ze")
        For Each odpoved In odpovedi
            Odpovez(odpoved)
        Next
        Dim zpravy = 0
        Do While Odpovez("OK")
            zpravy += 1
        Loop
        Return zpravy
    End Function

    Public Function Data() As DataSet
        Dim vysledek As New DataSet()
        vysledek.ReadXml(Databaze, XmlReadMode.ReadSchema)
        Return vysledek
    End Function

    Public Function Skoncil() As Boolean
        Return proces.WaitForExit(30000)
    End Function

    Private Shared Function Okna(vzor As String) As String()
        Return Xdotool("search --onlyvisible --name ""^" & vzor & "$""").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Xdotool(argumenty As String) As String
        Using p = Process.Start(New ProcessStartInfo("xdotool", argumenty) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim vystup = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return vystup
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not proces.HasExited Then proces.Kill()
        proces.WaitForExit()
        Directory.Delete(slozka, True)
    End Sub
End Class
