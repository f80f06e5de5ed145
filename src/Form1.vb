' Provides a dot-matrix message editor. A 5-byte-per-glyph character set from charset.bin is drawn
' as a clickable grid, and clicks append glyph columns to a 128-byte message buffer. The message
' can be loaded from or saved to a file, and sent byte by byte over a serial port. ledtext holds
' the column bytes and ledpos counts how many are in use. Every editing handler changes these two
' fields and then calls Invalidate, so Form1_Paint redraws both the grid and the message strip
' from them.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class Form1
    Dim fenstertitel As String
    ''' <summary>
    ''' Each byte is one 8-pixel column, and every 5 consecutive bytes form one glyph. This array is
    ''' replaced wholesale in Form1_Load.
    ''' </summary>
    Private zeichen(0) As Byte
    ''' <summary>
    ''' Has 129 slots (0..128), although the handlers cap ledpos at 128.
    ''' </summary>
    Private ledtext(128) As Byte
    Private ledpos As Integer

    ''' <summary>
    ''' The title keeps only the major and minor version numbers; fenstertitel is reused later when
    ''' a file name is appended.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim myAsmName As System.Reflection.AssemblyName
        myAsmName = System.Reflection.Assembly.GetExecutingAssembly.GetName()
        Dim myVersion As Version = myAsmName.Version
        fenstertitel = myAsmName.Name & " - " & myVersion.Major.ToString & "." & myVersion.Minor.ToString
        Me.Text = fenstertitel

        ' Any failure here is ignored, so the port is simply left closed before the first send.
        Try
            Me.SerialPort1.DiscardInBuffer()
            Me.SerialPort1.Close()
        Catch ex As Exception
        End Try
        Me.ToolStripButton3.Enabled = False

        ComListeLaden()

        Try
            zeichen = My.Computer.FileSystem.ReadAllBytes("charset.bin")
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Fehler beim Einlesen der Datei" & vbCr & "charset.bin" & vbCr & vbCr & ex.ToString, MsgBoxStyle.Critical, "Fehler")
            ' Without the character set there is nothing to pick from, so the form closes.
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' The first port is preselected so that the send handler normally has a SelectedItem to use as
    ''' PortName.
    ''' </summary>
    Public Sub ComListeLaden()
        Dim verfuegbareCOMPorts() As String
        verfuegbareCOMPorts = System.IO.Ports.SerialPort.GetPortNames()
        Me.ToolStripComboBox1.Items.Clear()
        For Each verfuegbarerCOMPort As String In verfuegbareCOMPorts
            Me.ToolStripComboBox1.Items.Add(verfuegbarerCOMPort)
        Next
        If Me.ToolStripComboBox1.Items.Count > 0 Then
            Me.ToolStripComboBox1.SelectedIndex = 0
        End If
    End Sub

    Private Sub Form1_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Dim graphicObj As Graphics

        Dim AnzeigeTabellenSpalte As Integer = 0
        Dim AnzeigeTabellenZeile As Integer = 40
        Dim ledbyte As Byte

        graphicObj = e.Graphics

        ' Each byte becomes a 3-pixel-wide column of eight 3x3 cells, with bit j drawn j*3 pixels
        ' below the row top. After every fifth byte, 2 blank columns are added, so each glyph
        ' occupies 7 columns (21 px). A new row starts at the first glyph boundary past column
        ' 270, which is column 273 = 39 glyphs. Each row is 29 px below the previous one, starting
        ' at y 40.
        For i As Integer = 0 To zeichen.Length - 1
            If AnzeigeTabellenSpalte > 270 And i Mod 5 = 0 Then
                AnzeigeTabellenSpalte = 0
                AnzeigeTabellenZeile += 29
            End If

            ledbyte = zeichen(i)
            For j As Integer = 7 To 0 Step -1
                ' This peels bits off from the highest one down: for the byte 5, bits 2 and 0
                ' light up and the others are drawn white.
                If ledbyte >= (2 ^ j) Then
                    graphicObj.FillRectangle(Brushes.Crimson, New Rectangle(10 + AnzeigeTabellenSpalte * 3, AnzeigeTabellenZeile + j * 3, 3, 3))
                    ledbyte -= (2 ^ j)
                Else
                    graphicObj.FillRectangle(Brushes.White, New Rectangle(10 + AnzeigeTabellenSpalte * 3, AnzeigeTabellenZeile + j * 3, 3, 3))
                End If
            Next
            AnzeigeTabellenSpalte += 1
            If (i + 1) Mod 5 = 0 Then AnzeigeTabellenSpalte += 2
        Next

        AnzeigeTabellenSpalte = 0
        AnzeigeTabellenZeile = 300

        ' The grey strip is 384x24 px, which is room for 128 columns of 8 cells at 3 px each.
        graphicObj.FillRectangle(Brushes.LightGray, New Rectangle(10, AnzeigeTabellenZeile, 384, 24))

        For i As Integer = 0 To ledpos - 1
            ledbyte = ledtext(i)
            For j As Integer = 7 To 0 Step -1
                If ledbyte >= (2 ^ j) Then
                    graphicObj.FillRectangle(Brushes.Crimson, New Rectangle(10 + AnzeigeTabellenSpalte * 3, AnzeigeTabellenZeile + j * 3, 3, 3))
                    ledbyte -= (2 ^ j)
                Else
                    graphicObj.FillRectangle(Brushes.White, New Rectangle(10 + AnzeigeTabellenSpalte * 3, AnzeigeTabellenZeile + j * 3, 3, 3))
                End If
            Next
            AnzeigeTabellenSpalte += 1
        Next
        If ledpos > 0 Then Me.ToolStripButton3.Enabled = True

    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        Dim openFileDialog1 As New OpenFileDialog()

        openFileDialog1.Filter = "8x8 Blinky Vorlage (*.8x8)|*.8x8|Binärdaten (*.hex)|*.hex|Alle Dateien (*.*)|*.*"
        openFileDialog1.FilterIndex = 1
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                ledtext = My.Computer.FileSystem.ReadAllBytes(openFileDialog1.FileName)
                Me.Text = fenstertitel & " [" & openFileDialog1.SafeFileName & "]"
                Me.ToolStripButton3.Enabled = True
                ' The last file byte is not counted, matching the save routine, which writes
                ' ledpos+1 bytes. For example, a 41-byte file gives ledpos 40. The count is
                ' clamped to 0..128.
                ledpos = Math.Min(Math.Max(ledtext.Length - 1, 0), 128)
                ' Resizing back to 129 slots keeps later appends from running past a short file's
                ' array.
                ReDim Preserve ledtext(128)
                Me.Invalidate()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox("Fehler beim Einlesen der Datei" & vbCr & openFileDialog1.FileName & vbCr & vbCr & ex.ToString, MsgBoxStyle.Critical, "Fehler")
            End Try
        End If

    End Sub


    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Dim i As Integer
        Me.Cursor = Cursors.WaitCursor
        Me.SerialPort1.NewLine = vbCr
        Me.SerialPort1.ReadTimeout = 1000
        Me.SerialPort1.WriteTimeout = 1000
        Try
            Me.SerialPort1.PortName = Me.ToolStripComboBox1.SelectedItem
            Me.SerialPort1.BaudRate = 2400
            Me.SerialPort1.Open()
        Catch ex As System.IO.IOException
            MsgBox("No connection to COM-Port possible. " & vbCrLf & "Can not open Port.", MsgBoxStyle.Critical, "Error")
            Me.Cursor = Cursors.Default
            Exit Sub
        Catch ex As Exception
            MsgBox("Fehler beim öffnen des Ports", MsgBoxStyle.Critical, "Error")
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        Me.ToolStripProgressBar1.Maximum = ledpos
        Me.ToolStripProgressBar1.Step = 1

        Try
            ' Bytes go out one at a time so the progress bar can advance per byte. A single 255
            ' byte then follows as the terminator.
            For i = 0 To ledpos - 1 Step 1
                Me.SerialPort1.Write(ledtext, i, 1)
                Me.ToolStripProgressBar1.PerformStep()
            Next
            Me.SerialPort1.Write(New Byte() {255}, 0, 1)
            Me.SerialPort1.Close()
        Catch ex As Exception
            Me.SerialPort1.Close()
            MsgBox("Fehler beim Senden", MsgBoxStyle.Critical, "Error")
        End Try

        Me.ToolStripProgressBar1.Value = 0
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        ComListeLaden()
    End Sub

    Private Sub ToolStripComboBox1_DropDownClosed(sender As Object, e As EventArgs) Handles ToolStripComboBox1.DropDownClosed
        Me.Button1.Focus()
    End Sub

    Private Sub Form1_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        ' This reverses the grid layout from Form1_Paint: 21 px per glyph horizontally and 29 px
        ' per row. For example, a click at (48, 70) gives mausx 2 and mausy 1, so auswahl = 10 +
        ' 195 = 205, the start of glyph 41.
        Dim MousePos As Point = Me.PointToClient(Control.MousePosition)
        Dim feldnr As Integer
        Dim mausx As Integer
        Dim mausy As Integer
        Dim auswahl As Integer

        ' Checking below 123 leaves room for all 5 bytes. At ledpos 122, the glyph fills slots
        ' 122..126.
        If Me.ledpos < 123 Then
            mausx = (MousePos.X - 6) \ 21
            mausy = (MousePos.Y - 35) \ 29
            auswahl = mausx * 5 + mausy * 39 * 5
            ' The click is ignored unless all 5 bytes of the glyph exist in the character set.
            If auswahl >= 0 AndAlso auswahl + 4 < Me.zeichen.Length Then
                For i As Integer = 0 To 4
                    feldnr = auswahl + i
                    Me.ledtext(ledpos) = Me.zeichen(feldnr)
                    Me.ledpos += 1
                Next
                Me.Invalidate()
            End If
        Else
            MsgBox("Nicht mehr genug freie Bytes (< 5)")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Appends one all-zero column, which serves as a blank spacer between glyphs.
        If Me.ledpos < 128 Then
            Me.ledtext(ledpos) = 0
            Me.ledpos += 1
            Me.Invalidate()
        Else
            MsgBox("Maximale Anzahl an Bytes (127) erreicht.")
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Me.ledpos > 0 Then
            Me.ledtext(ledpos) = 0
            Me.ledpos -= 1
            Me.Invalidate()
        End If
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Dim myStream As System.IO.BinaryWriter
        Dim saveFileDialog1 As New SaveFileDialog()

        saveFileDialog1.Filter = "8x8 Blinky Vorlage (*.8x8)|*.8x8"
        saveFileDialog1.FilterIndex = 1
        saveFileDialog1.RestoreDirectory = True

        If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Try
                myStream = New System.IO.BinaryWriter(System.IO.File.Create(saveFileDialog1.FileName))
                ' This writes slots 0 through ledpos inclusive, one byte more than the used count.
                ' The load handler drops that byte again.
                For i As Integer = 0 To ledpos
                    myStream.Write(Me.ledtext(i))
                Next
                myStream.Close()
                Me.Text = fenstertitel & " [" & saveFileDialog1.FileName & "]"
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox("Fehler beim Einlesen der Datei" & vbCr & saveFileDialog1.FileName & vbCr & vbCr & ex.ToString, MsgBoxStyle.Critical, "Fehler")
            End Try

        End If


    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Zeroes the first 128 slots and resets the count, which empties the message strip on the
        ' next paint.
        For i As Integer = 0 To 127
            Me.ledtext(i) = 0
            Me.ledpos = 0
        Next
        Me.Invalidate()
    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        Try
            System.Diagnostics.Process.Start("https://www.matrixkit.example/misc/8x8matrix.html")
        Catch ex As Exception
        End Try

    End Sub
End Class
