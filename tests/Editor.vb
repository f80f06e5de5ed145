Imports System.Drawing
Imports System.IO

''' <summary>
''' Runs the built program under mono, in the display that DISPLAY names, with the modem-line stand-in
''' preloaded, and works it with xdotool as a user would.
''' </summary>
Public Class Editor
    Implements IDisposable

    Public Shared ReadOnly AppDir As String = AppDomain.CurrentDomain.BaseDirectory
    Public Shared ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDir, "..", "..", "..", "..", "stubs"))
    Public Shared ReadOnly Charset As Byte() = File.ReadAllBytes(Path.Combine(AppDir, "charset.bin"))
    Public Const Titel As String = "8x8editor - 1.0"

    ' Places of the tool strip items, in client pixels.
    Public Shared ReadOnly Oeffnen As New Point(21, 14)
    Public Shared ReadOnly Speichern As New Point(49, 14)
    Public Shared ReadOnly Aktualisieren As New Point(126, 14)
    Public Shared ReadOnly PortListe As New Point(180, 14)
    Public Shared ReadOnly Senden As New Point(244, 14)

    Public ReadOnly Prozess As Process
    Private hauptfenster As String
    Private ursprung As Point

    Public Sub New(Optional arbeitsordner As String = Nothing)
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDir, "8x8editor.exe") & """")
        info.WorkingDirectory = If(arbeitsordner, AppDir)
        info.UseShellExecute = False
        info.EnvironmentVariables("LD_PRELOAD") = Path.Combine(Stubs, "ptymodem.so")
        Prozess = Process.Start(info)
        ' Without charset.bin the form closes before it is shown.
        If arbeitsordner IsNot Nothing Then Return
        hauptfenster = WarteAufFenster("^" & Titel)
        Dim geometrie As String = Run("xdotool", "getwindowgeometry --shell " & hauptfenster)
        ursprung = New Point(CInt(Wert(geometrie, "X")), CInt(Wert(geometrie, "Y")))
    End Sub

    Public ReadOnly Property Title As String
        Get
            Return Run("xdotool", "getwindowname " & hauptfenster).Trim()
        End Get
    End Property

    ''' <summary>Clicks at a place of the form, in client pixels.</summary>
    Public Sub Click(ort As Point, Optional anzahl As Integer = 1)
        Run("xdotool", String.Format("mousemove {0} {1} click --repeat {2} --delay 30 1", ursprung.X + ort.X, ursprung.Y + ort.Y, anzahl))
    End Sub

    ''' <summary>Clicks the character with the given code in the table (39 to a row, 21 by 29 pixels each).</summary>
    Public Sub ClickCharacter(zeichen As Char)
        Dim nummer As Integer = AscW(zeichen) - 32
        Click(New Point(20 + (nummer Mod 39) * 21, 50 + (nummer \ 39) * 29))
    End Sub

    Public Sub ClickButton(text As String, Optional anzahl As Integer = 1)
        Run("xdotool", String.Format("mousemove --window {0} 10 10 click --repeat {1} --delay 30 1", WarteAufFenster("^" & text & "$"), anzahl))
    End Sub

    ''' <summary>Waits for a message box titled so, and closes it with OK.</summary>
    Public Sub ConfirmMessage(titel As String)
        WarteAufFenster("^" & titel & "$")
        ClickButton("OK")
        WarteBis(Function() Fenster("^OK$") = "", "the message box to close")
    End Sub

    ''' <summary>Saves the strip through the save dialog and returns the bytes of the file.</summary>
    Public Function Save(datei As String) As Byte()
        Click(Speichern)
        TypeInDialog("Save As", datei)
        WarteBis(Function() Title = Titel & " [" & datei & "]", "the title to name " & datei)
        Return File.ReadAllBytes(datei)
    End Function

    ''' <summary>Opens a file through the open dialog and waits for the title to name it.</summary>
    Public Sub Open(datei As String)
        Click(Oeffnen)
        TypeInDialog("Open", datei)
        WarteBis(Function() Title = Titel & " [" & Path.GetFileName(datei) & "]", "the title to name " & datei)
    End Sub

    Public Sub TypeInDialog(titel As String, datei As String)
        WarteAufFenster("^" & titel & "$")
        Run("xdotool", "type --delay 30 """ & datei & """")
        Run("xdotool", "key Return")
    End Sub

    ''' <summary>The colour of a pixel of the form, in client pixels, as the screen shows it.</summary>
    Public Function Pixel(ort As Point) As Color
        Dim bild As String = Path.GetTempFileName() & ".png"
        Run("import", "-window root " & bild)
        Using screenshot As New Bitmap(bild)
            Pixel = screenshot.GetPixel(ursprung.X + ort.X, ursprung.Y + ort.Y)
        End Using
        File.Delete(bild)
    End Function

    ''' <summary>The first shown window whose name matches, or "". Mono keeps closed windows, unshown.</summary>
    Public Shared Function Fenster(name As String) As String
        Return Run("xdotool", "search --onlyvisible --name """ & name & """").Split(vbLf(0)).First().Trim()
    End Function

    Public Shared Function WarteAufFenster(name As String) As String
        Dim gefunden As String = ""
        WarteBis(Function()
                     gefunden = Fenster(name)
                     Return gefunden <> ""
                 End Function, "a window named " & name)
        Return gefunden
    End Function

    Public Shared Sub WarteBis(bedingung As Func(Of Boolean), was As String)
        Dim ende As Date = Date.Now.AddSeconds(90)
        Do Until bedingung()
            If Date.Now > ende Then Throw New TimeoutException("Waited in vain for " & was)
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    Public Shared Function Run(programm As String, argumente As String) As String
        Dim info As New ProcessStartInfo(programm, argumente)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using p As Process = Process.Start(info)
            Run = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
        End Using
    End Function

    Private Shared Function Wert(zeilen As String, name As String) As String
        Return zeilen.Split(vbLf(0)).First(Function(z) z.StartsWith(name & "=")).Substring(name.Length + 1)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Prozess.HasExited Then Prozess.Kill()
        Prozess.WaitForExit()
    End Sub
End Class
