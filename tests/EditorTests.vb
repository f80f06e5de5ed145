Imports System.Drawing
Imports System.IO
Imports System.IO.Ports
Imports Xunit

''' <summary>
''' Drives the editor through the Editor helper and checks what it saves, comparing the file bytes
''' with columns taken from charset.bin. Each test keeps its editor in a Using block, so the editor
''' process is killed even when an assertion fails. xUnit builds a new instance for each test, so
''' every test gets its own temporary folder, which Dispose deletes. The send test also starts the
''' matrix stub on a port, collects its output in the background and kills it before checking the
''' error path.
''' </summary>
Public Class EditorTests
    Implements IDisposable

    Private ReadOnly ordner As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    ''' <summary>The five columns of a character in charset.bin.</summary>
    Private Shared Function Spalten(zeichen As Char) As Byte()
        ' Five bytes per character, starting at code 32: "A" (65) begins at (65 - 32) · 5 = 165.
        Return Editor.Charset.Skip((AscW(zeichen) - 32) * 5).Take(5).ToArray()
    End Function

    Private Function Datei(name As String) As String
        Return Path.Combine(ordner, name)
    End Function

    <Fact>
    Public Sub StartShowsTitleAndTableAndClosesWithoutFont()
        Using editor As New Editor()
            Assert.Equal(Editor.Titel, editor.Title)
            ' Column 0 of "A" lights row 1; its cell is drawn at 10 + 33 · 21, 40 + 1 · 3.
            Assert.Equal(&H7E, Spalten("A"c)(0))
            Editor.WarteBis(Function() editor.Pixel(New Point(704, 44)).ToArgb() = Color.Crimson.ToArgb(), "a crimson cell of ""A""")
        End Using

        ' The fresh folder holds no charset.bin, so the constructor returns without waiting for
        ' the main window, and the program must show "Fehler" and then exit within 90 seconds.
        Using editor As New Editor(ordner)
            editor.ConfirmMessage("Fehler")
            Assert.True(editor.Prozess.WaitForExit(90000))
        End Using
    End Sub

    <Fact>
    Public Sub ClickingCharactersAppendsTheirColumnsWhileFiveAreFree()
        Using editor As New Editor()
            editor.ClickCharacter("A"c)
            editor.ClickCharacter("~"c)
            editor.Click(New Point(300, 200))
            ' Two characters give ten columns, and the file holds one byte more than that (here a
            ' zero), so it is 11 bytes long.
            Assert.Equal(Spalten("A"c).Concat(Spalten("~"c)).Concat({0}), editor.Save(Datei("zwei.8x8")))

            ' 10 + 113 = 123 columns, which leaves five free; "A" is still refused with a message
            ' box, so the file stays at 123 + 1 = 124 bytes.
            editor.ClickButton("Leerspalte", 113)
            editor.ClickCharacter("A"c)
            editor.ConfirmMessage("8x8editor")
            Assert.Equal(124, editor.Save(Datei("voll.8x8")).Length)
        End Using
    End Sub

    <Fact>
    Public Sub LeerspalteAddsZeroColumnsUpTo128()
        Using editor As New Editor()
            editor.ClickCharacter("A"c)
            ' Mono names the window "Löschen" in UTF-8 bytes read as Latin-1, which only a wildcard matches.
            editor.ClickButton("L.*schen")
            ' "A" minus its last column leaves 4, and 124 zero columns make 128, so the next click
            ' hits the limit.
            editor.ClickButton("Leerspalte", 124)
            editor.ClickButton("Leerspalte")
            editor.ConfirmMessage("8x8editor")
            ' New Byte(124) has 125 elements: the 124 zero columns plus the extra byte of the
            ' file.
            Dim erwartet As Byte() = Spalten("A"c).Take(4).Concat(New Byte(124) {}).ToArray()
            Assert.Equal(erwartet, editor.Save(Datei("leer.8x8")))
        End Using
    End Sub

    <Fact>
    Public Sub LoeschenRemovesTheLastColumnAndLeerenClearsAll()
        Using editor As New Editor()
            editor.ClickCharacter("A"c)
            editor.ClickCharacter("B"c)
            editor.ClickButton("L.*schen")
            Dim gespeichert As Byte() = editor.Save(Datei("neun.8x8"))
            ' Ten columns minus the deleted one leave nine, and only those nine are compared; the
            ' tenth byte is the extra one.
            Assert.Equal(Spalten("A"c).Concat(Spalten("B"c).Take(4)), gespeichert.Take(9))
            Assert.Equal(10, gespeichert.Length)

            editor.ClickButton("Leeren")
            Assert.Equal(New Byte() {0}, editor.Save(Datei("leer.8x8")))
        End Using
    End Sub

    <Fact>
    Public Sub OpenReadsAFileBackWithoutItsLastByte()
        ' Opening drops the trailing 99, so the strip holds the five columns of "H" and one zero
        ' column.
        Dim vorlage As Byte() = Spalten("H"c).Concat({0, 99}).ToArray()
        File.WriteAllBytes(Datei("vorlage.8x8"), vorlage)
        Using editor As New Editor()
            Editor.WarteBis(Function() editor.Pixel(Editor.Senden).ToArgb() <> Color.White.ToArgb(), "the send button to be disabled")
            editor.Open(Datei("vorlage.8x8"))
            Editor.WarteBis(Function() editor.Pixel(Editor.Senden).ToArgb() = Color.White.ToArgb(), "the send button to be enabled")
            editor.ClickButton("Leerspalte")
            Assert.Equal(Spalten("H"c).Concat({0, 0, 0}), editor.Save(Datei("zurueck.8x8")))

            ' A longer file fills the strip up to its 128 columns; an empty one leaves it empty.
            Dim lang As Byte() = Enumerable.Range(1, 200).Select(Function(b) CByte(b)).ToArray()
            File.WriteAllBytes(Datei("lang.8x8"), lang)
            editor.Open(Datei("lang.8x8"))
            ' Opening 200 bytes keeps 128 columns, and the saved file then holds the first 129
            ' bytes of the source.
            Assert.Equal(lang.Take(129), editor.Save(Datei("lang-zurueck.8x8")))
            File.WriteAllBytes(Datei("leer.8x8"), {})
            editor.Open(Datei("leer.8x8"))
            editor.ClickButton("Leerspalte")
            ' One zero column plus the extra byte.
            Assert.Equal(New Byte() {0, 0}, editor.Save(Datei("leer-zurueck.8x8")))
        End Using
    End Sub

    <Fact>
    Public Sub SendDeliversTheColumnsToTheMatrixFoundByRefresh()
        ' The matrix stub creates this path; the test waits for it to appear and, after the stub
        ' is killed, to disappear.
        Const port As String = "/dev/ttyUSB0"
        Using editor As New Editor()
            Dim matrix As Process = StarteMatrix(port)
            Dim ausgabe As New System.Text.StringBuilder()
            ' Lines arrive on another thread, so the builder is locked both here and in the
            ' polling below.
            AddHandler matrix.OutputDataReceived, Sub(s, e)
                                                      SyncLock ausgabe
                                                          ausgabe.AppendLine(e.Data)
                                                      End SyncLock
                                                  End Sub
            matrix.BeginOutputReadLine()
            Try
                editor.ClickCharacter("A"c)
                editor.ClickCharacter("!"c)
                editor.ClickButton("Leerspalte")
                editor.Click(Editor.Aktualisieren)
                ' The program lists the ports as GetPortNames does; never choose another one.
                Dim nummer As Integer = Array.IndexOf(SerialPort.GetPortNames(), port)
                Assert.True(nummer >= 0)
                editor.Click(Editor.PortListe)
                ' Home selects the first entry, and each Down moves one place, reaching the index
                ' the port has in GetPortNames.
                Editor.Run("xdotool", "key Home" & String.Concat(Enumerable.Repeat(" Down", nummer)) & " Return")
                editor.Click(Editor.Senden)
                ' The stub prints decimal bytes: the eleven columns ("A", "!", one zero column),
                ' followed by 255.
                Dim erwartet As String = "received: " & String.Join(" ", Spalten("A"c).Concat(Spalten("!"c)).Concat({0, 255}))
                Editor.WarteBis(Function()
                                    SyncLock ausgabe
                                        Return ausgabe.ToString().Contains(erwartet)
                                    End SyncLock
                                End Function, erwartet)
            Finally
                ' Inside Finally, so the stub never outlives a failed wait.
                Editor.Run("kill", matrix.Id.ToString())
                matrix.WaitForExit()
            End Try
            Editor.WarteBis(Function() Not File.Exists(port), "the port to go")

            editor.Click(Editor.Senden)
            editor.ConfirmMessage("Error")
            ' No second message box ("Fehler beim Senden") holds the form: it saves again.
            Assert.Equal(12, editor.Save(Datei("danach.8x8")).Length)
        End Using
    End Sub

    Private Shared Function StarteMatrix(port As String) As Process
        Dim info As New ProcessStartInfo("python3", "-u """ & Path.Combine(Editor.Stubs, "matrix.py") & """ " & port)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        StarteMatrix = Process.Start(info)
        ' Returns only once the port exists, so the refresh in the test can list it.
        Editor.WarteBis(Function() File.Exists(port), "the matrix at " & port)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deletes the folder recursively, taking every file the test saved with it.
        Directory.Delete(ordner, True)
    End Sub
End Class
