''' <summary>
''' The built program, started with mono in a folder of its own, and its windows, found by name
''' and clicked with xdotool. No wait is without a time limit.
''' </summary>
Public Class BeziciProgram
    Implements IDisposable

    Public ReadOnly Slozka As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly proces As Process
    Private ReadOnly kliknuta As New HashSet(Of String)

    Public Sub New()
        Directory.CreateDirectory(Slozka)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AktualizaceDatabaze7.exe"), Path.Combine(Slozka, "AktualizaceDatabaze7.exe"))
        proces = Process.Start(New ProcessStartInfo("mono", "AktualizaceDatabaze7.exe") With {.WorkingDirectory = Slozka, .UseShellExecute = False})
    End Sub

    ''' <summary>
    ''' Waits for a visible window whose whole name fits the pattern and that has not been clicked
    ''' yet; Nothing when the program ends first. Mono stores the names as UTF-8 bytes under the
    ''' type STRING, so a pattern writes ".*" for a letter that is not ASCII.
    ''' </summary>
    Public Function Najdi(vzor As String) As String
        Dim konec = Date.Now.AddSeconds(60)
        Do Until proces.HasExited
            Dim okno = Xdotool("search --onlyvisible --name ""^" & vzor & "$""").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault(Function(o) Not kliknuta.Contains(o))
            If okno IsNot Nothing Then Return okno
            If Date.Now > konec Then Throw New TimeoutException("Okno " & vzor & " se neobjevilo.")
            Thread.Sleep(200)
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Clicks the next window that fits the pattern; False when the program ends first.
    ''' </summary>
    Public Function Klikni(vzor As String) As Boolean
        Dim okno = Najdi(vzor)
        If okno Is Nothing Then Return False
        kliknuta.Add(okno)
        Xdotool("mousemove --window " & okno & " 5 5 click 1")
        Return True
    End Function

    Public Function Skoncil() As Boolean
        Return proces.WaitForExit(30000)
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
        Directory.Delete(Slozka, True)
    End Sub
End Class
