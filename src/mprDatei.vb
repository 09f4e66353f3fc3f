' Turns a machining program, read as text lines, into DXF entity data: pairs of group-code and
' value lines added to Form1.LiBo_Export. MprDatei_holen loads the file into LiBo_Mpr and then
' runs four passes. The contour section is copied to LiBo_Konturen and written as LINE and ARC
' entities. The variable block goes to LiBo_VariablenListe and gives the workpiece outline. Every
' block that starts with "<" or "!" is gathered into LiBo_Bearbeitung and sent by its code to a
' writer for comments, drillings, grooves, saw cuts or pockets. The writers share no state except
' these lists and PosZeileY, so the passes have to run in the order MprDatei_holen calls them.
Imports System.IO

''' <summary>
''' Numbers read from the file are parsed after turning the dot into the current culture's decimal
''' separator, and written back after turning a comma into a dot, so both work under a culture whose
''' decimal separator is a comma or a dot. All state between the steps lives in the Form1 lists.
''' </summary>
Module mprDatei
    ''' <summary>
    ''' Row for the next TEXT note, held as a positive distance. Bearbeitung_101 and
    ''' Bearbeitung_Else write it with a leading minus as the Y value and then move it on.
    ''' </summary>
    Public PosZeileY As Double = 80
    ''' <summary>
    ''' Loads the file and runs the conversion passes. The folder and the name are joined with no
    ''' separator in between, so Dateiordner must already end in one. If the file does not exist,
    ''' the sub returns without touching the status label or any list.
    ''' </summary>
    Public Sub MprDatei_holen(ByVal Dateiordner As String, ByVal Dateiname As String)

        Dim Dateiname1 As String = Dateiordner & Dateiname
        Dim mprZeile As String
        Dim sr As IO.StreamReader

        mprZeile = ""

        If File.Exists(Dateiname1) Then
            ' Setting the label and calling DoEvents right away lets the label repaint before the
            ' read loop holds the UI thread.
            Form1.La_Status.Text = Dateiname & " wird geladen..."
            Application.DoEvents()

            ' The text is decoded with Encoding.Default and is not checked for any other encoding.
            sr = New IO.StreamReader(Dateiname1, System.Text.Encoding.Default)
            ' Peek returns -1 only at end of stream. Each line is stored as it is, blank lines
            ' too. That matters because a blank line ends the variable block in
            ' VariablenListe_holen.
            Do While sr.Peek <> -1
                mprZeile = sr.ReadLine()
                ' Lines are appended and nothing here clears LiBo_Mpr, LiBo_Konturen,
                ' LiBo_VariablenListe or LiBo_Export. They must be empty before the call, or the
                ' lines of an earlier file are scanned and exported again.
                Form1.LiBo_Mpr.Items.Add(mprZeile)
            Loop
            sr.Close()

            ' The contour entities go first into LiBo_Export, then the workpiece rectangle, then
            ' the machining entities. Werkstueckmasse_holen reads only LiBo_VariablenListe, so
            ' VariablenListe_holen must run before it.
            LiBo_Mpr_Konturen_suchen()
            VariablenListe_holen()
            Werkstueckmasse_holen()
            LiBo_Mpr_Bearbeitungen_suchen()
        End If

    End Sub


    ''' <summary>
    ''' Copies the lines that follow a line reading exactly "[001" into LiBo_VariablenListe. Copying
    ''' stops before the first blank line or the first line starting with "[", "]" or "&lt;". For
    ''' example, "[001", "L=\"800\"", "B=\"400\"", "" gives two entries. Without an exact "[001"
    ''' line the list stays empty, and lines before the marker are never copied.
    ''' </summary>
    Public Sub VariablenListe_holen()

        Dim VariablenZeile As String
        Dim VariablenEintrag As Boolean = False
        Dim Ende As Boolean = False

        For z = 0 To Form1.LiBo_Mpr.Items.Count - 1
            VariablenZeile = Form1.LiBo_Mpr.Items.Item(z)

            ' The marker must match the whole line. A marker line with trailing spaces or text
            ' does not start the block.
            If VariablenZeile = "[001" Then
                VariablenEintrag = True
            Else
                ' The end tests count only after the marker has been seen. Blank lines and
                ' "["-lines before "[001" are therefore passed over, not treated as the end.
                If VariablenEintrag = True And VariablenZeile = "" Then Ende = True
                If VariablenEintrag = True And Left(VariablenZeile, 1) = "[" Then Ende = True
                If VariablenEintrag = True And Left(VariablenZeile, 1) = "]" Then Ende = True
                If VariablenEintrag = True And Left(VariablenZeile, 1) = "<" Then Ende = True

                ' Exit Sub, not just leaving the loop, because no work follows the scan and only
                ' the first variable block is wanted.
                If VariablenEintrag = True And Ende = True Then Exit Sub

                If VariablenEintrag = True Then
                    Form1.LiBo_VariablenListe.Items.Add(VariablenZeile)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reads the length, width and thickness assignments from LiBo_VariablenListe and writes the
    ''' workpiece outline as four LINE entities. The keys match in upper or lower case. When a key
    ''' appears more than once, the last line wins. Length and width stay as the text from the file;
    ''' only the thickness is turned into a number, for the layer name.
    ''' </summary>
    Public Sub Werkstueckmasse_holen()

        Dim WerkstückBreite As String
        Dim WerkstückDicke As String
        Dim WerkstückLänge As String
        Dim VariablenZuweisung() As String

        WerkstückLänge = ""
        WerkstückBreite = ""
        WerkstückDicke = ""
        Dim Wert As Double = 0
        Dim VariablenZeile As String

        For z = 0 To Form1.LiBo_VariablenListe.Items.Count - 1

            VariablenZeile = Form1.LiBo_VariablenListe.Items.Item(z)
            ' Split on "=" and taking element 1 gives the text between the first and second "=".
            ' So L="800" becomes "800" once the quotes are removed. An expression such as L=a=b
            ' would keep only "a".
            If Left(VariablenZeile, 2) = "L=" Or Left(VariablenZeile, 2) = "l=" Then
                VariablenZuweisung = Split(VariablenZeile, "=")
                WerkstückLänge = Replace(VariablenZuweisung(1), """", "")
            End If

            If Left(VariablenZeile, 2) = "B=" Or Left(VariablenZeile, 2) = "b=" Then
                VariablenZuweisung = Split(VariablenZeile, "=")
                WerkstückBreite = Replace(VariablenZuweisung(1), """", "")
            End If
            If Left(VariablenZeile, 2) = "D=" Or Left(VariablenZeile, 2) = "d=" Then
                VariablenZuweisung = Split(VariablenZeile, "=")
                WerkstückDicke = Replace(VariablenZuweisung(1), """", "")
            End If


        Next

        ' The dot is swapped for the culture's decimal separator before the string is converted to
        ' Double. This conversion throws when no D= line was found, since converting an empty
        ' string to Double fails. For example, "19.4" becomes 19.4, rounds to 19, and gives the
        ' layer "Werkstk_19".
        Wert = Replace(WerkstückDicke, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
        ' Math.Round rounds to the nearest even number at a midpoint, so 18.5 gives 18 and 19.5
        ' gives 20.
        Wert = Math.Round(Wert)
        WerkstückDicke = Wert.ToString
        ' Double.ToString uses the current culture. The comma is swapped back to a dot so the
        ' layer name looks the same under any culture.
        WerkstückDicke = Replace(WerkstückDicke, ",", ".")

        'dxf erzeugen
        Form1.LiBo_Export.Items.Add("  0")
        Form1.LiBo_Export.Items.Add("LINE")
        Form1.LiBo_Export.Items.Add("  8")
        Form1.LiBo_Export.Items.Add("Werkstk_" & WerkstückDicke)
        Form1.LiBo_Export.Items.Add(" 10")    'startX
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 20")    'startY
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 30")    'startZ
        Form1.LiBo_Export.Items.Add("0.0")

        Form1.LiBo_Export.Items.Add(" 11")    'endeX
        Form1.LiBo_Export.Items.Add(WerkstückLänge)
        Form1.LiBo_Export.Items.Add(" 21")    'endeY
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 31")    'endeZ
        Form1.LiBo_Export.Items.Add("0.0")

        Form1.LiBo_Export.Items.Add("  0")
        Form1.LiBo_Export.Items.Add("LINE")
        Form1.LiBo_Export.Items.Add("  8")
        Form1.LiBo_Export.Items.Add("Werkstk_" & WerkstückDicke)
        Form1.LiBo_Export.Items.Add(" 10")    'startX
        Form1.LiBo_Export.Items.Add(WerkstückLänge)
        Form1.LiBo_Export.Items.Add(" 20")    'startY
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 30")    'startZ
        Form1.LiBo_Export.Items.Add("0.0")

        Form1.LiBo_Export.Items.Add(" 11")    'endeX
        Form1.LiBo_Export.Items.Add(WerkstückLänge)
        Form1.LiBo_Export.Items.Add(" 21")    'endeY
        Form1.LiBo_Export.Items.Add(WerkstückBreite)
        Form1.LiBo_Export.Items.Add(" 31")    'endeZ
        Form1.LiBo_Export.Items.Add("0.0")


        Form1.LiBo_Export.Items.Add("  0")
        Form1.LiBo_Export.Items.Add("LINE")
        Form1.LiBo_Export.Items.Add("  8")
        Form1.LiBo_Export.Items.Add("Werkstk_" & WerkstückDicke)
        Form1.LiBo_Export.Items.Add(" 10")    'startX
        Form1.LiBo_Export.Items.Add(WerkstückLänge)
        Form1.LiBo_Export.Items.Add(" 20")    'startY
        Form1.LiBo_Export.Items.Add(WerkstückBreite)
        Form1.LiBo_Export.Items.Add(" 30")    'startZ
        Form1.LiBo_Export.Items.Add("0.0")

        Form1.LiBo_Export.Items.Add(" 11")    'endeX
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 21")    'endeY
        Form1.LiBo_Export.Items.Add(WerkstückBreite)
        Form1.LiBo_Export.Items.Add(" 31")    'endeZ
        Form1.LiBo_Export.Items.Add("0.0")

        Form1.LiBo_Export.Items.Add("  0")
        Form1.LiBo_Export.Items.Add("LINE")
        Form1.LiBo_Export.Items.Add("  8")
        Form1.LiBo_Export.Items.Add("Werkstk_" & WerkstückDicke)
        Form1.LiBo_Export.Items.Add(" 10")    'startX
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 20")    'startY
        Form1.LiBo_Export.Items.Add(WerkstückBreite)
        Form1.LiBo_Export.Items.Add(" 30")    'startZ
        Form1.LiBo_Export.Items.Add("0.0")

        Form1.LiBo_Export.Items.Add(" 11")    'endeX
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 21")    'endeY
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 31")    'endeZ
        Form1.LiBo_Export.Items.Add("0.0")

    End Sub

    ''' <summary>
    ''' Rebuilds the contour in two passes. The first copies the raw section into LiBo_Konturen. The
    ''' second walks it as a small state machine in Konturenteile. Each finished straight or arc
    ''' element is written at once, and its end point becomes the start of the next element.
    ''' </summary>
    Public Sub LiBo_Mpr_Konturen_suchen()

        Dim part() As String
        Dim Kontur As Boolean = False
        Dim mprZeile As String = ""
        ' Konturenteile slots: 0 is the element kind; 1 and 2 are start X and Y; 3 and 4 are end X
        ' and Y; 5 is R; 6 is DS; 7 is the state. State "0" means idle or point, "1" means an
        ' element is open and "2" means it is ready to write.
        Dim Konturenteile(7) As String
        Dim KonturenArt As String = "0"
        Dim Bogenwerte() As String


        'extract geometry
        For z = 0 To Form1.LiBo_Mpr.Items.Count - 1
            mprZeile = Form1.LiBo_Mpr.Items.Item(z)
            ' Showing each line with DoEvents keeps the window responsive during long files. It
            ' also repaints once per line, which slows the pass.
            Form1.La_Status.Text = mprZeile
            Application.DoEvents()

            If Left(mprZeile, 1) = "]" Then Kontur = True
            If Kontur = True Then Form1.LiBo_Konturen.Items.Add(mprZeile)
            If Kontur = True And Left(mprZeile, 1) = "[" Then Exit For
            If Kontur = True And Left(mprZeile, 1) = "<" Then Exit For

        Next


        'calculate geometry
        For z = 0 To Form1.LiBo_Konturen.Items.Count - 1


            mprZeile = Form1.LiBo_Konturen.Items.Item(z)
            Form1.La_Status.Text = mprZeile
            Application.DoEvents()


            ' The kind stays set until another header line appears, so the X=, Y=, R= and DS=
            ' lines that follow are read for the most recent KP, KL or KA. A "]" line sets
            ' "Start", which no branch handles, so values after it are ignored until the next
            ' header.
            If Left(mprZeile, 1) = "]" Then KonturenArt = "Start"
            If Left(mprZeile, 2) = "KP" Then KonturenArt = "Punkt"
            If Left(mprZeile, 2) = "KL" Then KonturenArt = "Line"
            If Left(mprZeile, 2) = "KA" Then KonturenArt = "Arc"

            If KonturenArt = "Start" Then

            End If

            'Punkt setzen
            If KonturenArt = "Punkt" Then
                If Left(mprZeile, 2) = "KP" Then
                    Konturenteile(0) = "Punkt"
                    Konturenteile(7) = "0"
                End If
                If Left(mprZeile, 2) = "X=" Then
                    part = Split(mprZeile, "=")
                    Konturenteile(1) = part(1)

                End If
                If Left(mprZeile, 2) = "Y=" Then
                    part = Split(mprZeile, "=")
                    Konturenteile(2) = part(1)
                End If

            End If

            'Strecke setzen
            If KonturenArt = "Line" Then
                If Left(mprZeile, 2) = "KL" Then
                    Konturenteile(0) = "Line"
                    Konturenteile(7) = "1"
                End If

                If Left(mprZeile, 2) = "X=" Then
                    part = Split(mprZeile, "=")
                    Konturenteile(3) = part(1)
                End If

                If Left(mprZeile, 2) = "Y=" Then
                    part = Split(mprZeile, "=")
                    Konturenteile(4) = part(1)
                End If

            End If

            'Bogen setzen
            If KonturenArt = "Arc" Then
                If Left(mprZeile, 2) = "KA" Then
                    Konturenteile(0) = "Arc"
                    Konturenteile(7) = "1"
                End If

                If Left(mprZeile, 2) = "X=" Then
                    part = Split(mprZeile, "=")
                    Konturenteile(3) = part(1)
                End If

                If Left(mprZeile, 2) = "Y=" Then
                    part = Split(mprZeile, "=")
                    Konturenteile(4) = part(1)
                End If

                If Left(mprZeile, 2) = "R=" Then
                    part = Split(mprZeile, "=")
                    Konturenteile(5) = part(1)

                End If

                ' DS is checked with three characters because the key itself is two letters long.
                If Left(mprZeile, 3) = "DS=" Then
                    part = Split(mprZeile, "=")
                    Konturenteile(6) = part(1)

                End If

            End If

            ' An open element closes only on a line starting with "$", "]" or "<". The check
            ' follows the value parsing for the same line, so a closing line adds no values of its
            ' own. A later KL or KA header before any closing line sets the state back to "1" and
            ' overwrites the open element.
            If Konturenteile(7) = "1" And Left(mprZeile, 1) = "$" Then Konturenteile(7) = "2"
            If Konturenteile(7) = "1" And Left(mprZeile, 1) = "]" Then Konturenteile(7) = "2"
            If Konturenteile(7) = "1" And Left(mprZeile, 1) = "<" Then Konturenteile(7) = "2"


            'Konturelement abschließen
            If Konturenteile(7) = "2" Then
                ' A leading "@" marks the end X as relative to the start X in slot 1. Both slots
                ' must hold text that converts to a number once the dot is swapped.
                If Left(Konturenteile(3), 1) = "@" Then
                    Dim StartWert As Double = Replace(Konturenteile(1), ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                    Dim End_X As Double = Replace(Replace(Konturenteile(3), "@", ""), ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                    ' Both branches give start plus offset. For example, start 100 with "@-20":
                    ' End_X is -20, flips to 20, and 100 - 20 = 80. With "@15" it is 100 + 15 =
                    ' 115.
                    If End_X < 0 Then
                        End_X = End_X * (-1)
                        End_X = StartWert - End_X
                    Else
                        End_X = StartWert + End_X
                    End If
                    ' The Double becomes a culture-formatted string and any comma turns into a
                    ' dot, so 80.5 is stored as "80.5" either way. Later relative values then
                    ' convert correctly again.
                    Konturenteile(3) = Replace(End_X, ",", ".")
                End If


                ' Same resolution for Y, using start Y in slot 2. For example, start 50 with
                ' "@-10" gives 40.
                If Left(Konturenteile(4), 1) = "@" Then
                    Dim StartWert As Double = Replace(Konturenteile(2), ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                    Dim End_Y As Double = Replace(Replace(Konturenteile(4), "@", ""), ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                    If End_Y < 0 Then
                        End_Y = End_Y * (-1)
                        End_Y = StartWert - End_Y
                    Else
                        End_Y = StartWert + End_Y
                    End If
                    Konturenteile(4) = Replace(End_Y, ",", ".")
                End If

                ''Konturenteile nach dxf schreiben
                If Konturenteile(0) = "Line" Then
                    Form1.LiBo_Export.Items.Add("  0")
                    Form1.LiBo_Export.Items.Add("LINE")
                    Form1.LiBo_Export.Items.Add("  8")
                    Form1.LiBo_Export.Items.Add("Kontur")
                    Form1.LiBo_Export.Items.Add(" 10")    'startX
                    Form1.LiBo_Export.Items.Add(Konturenteile(1))
                    Form1.LiBo_Export.Items.Add(" 20")    'startY
                    Form1.LiBo_Export.Items.Add(Konturenteile(2))
                    Form1.LiBo_Export.Items.Add(" 30")    'startZ
                    Form1.LiBo_Export.Items.Add("0.0")
                    Form1.LiBo_Export.Items.Add(" 11")    'endeX
                    Form1.LiBo_Export.Items.Add(Konturenteile(3))
                    Form1.LiBo_Export.Items.Add(" 21")    'endeY
                    Form1.LiBo_Export.Items.Add(Konturenteile(4))
                    Form1.LiBo_Export.Items.Add(" 31")    'endeZ
                    Form1.LiBo_Export.Items.Add("0.0")

                End If

                If Konturenteile(0) = "Arc" Then


                    Form1.LiBo_Export.Items.Add("  0")
                    Form1.LiBo_Export.Items.Add("ARC")
                    Form1.LiBo_Export.Items.Add("  8")
                    Form1.LiBo_Export.Items.Add("Kontur")

                    ' The six raw strings go to Kreisbogen.Radius_Koordinaten_berechnen. Its
                    ' result is read by index: 0 as group 40, 1 and 2 as groups 10 and 20, 3 and 4
                    ' as groups 50 and 51. In DXF those groups of an ARC are the radius, the
                    ' center and the start and end angles in degrees.
                    Bogenwerte = Kreisbogen.Radius_Koordinaten_berechnen(Konturenteile(1), Konturenteile(2), Konturenteile(3), Konturenteile(4), Konturenteile(5), Konturenteile(6))

                    Form1.LiBo_Export.Items.Add(" 10")    'startX
                    Form1.LiBo_Export.Items.Add(Bogenwerte(1))
                    Form1.LiBo_Export.Items.Add(" 20")    'startY
                    Form1.LiBo_Export.Items.Add(Bogenwerte(2))
                    Form1.LiBo_Export.Items.Add(" 30")    'startZ
                    Form1.LiBo_Export.Items.Add("0.0")
                    Form1.LiBo_Export.Items.Add(" 40")    'Radius
                    Form1.LiBo_Export.Items.Add(Bogenwerte(0))
                    Form1.LiBo_Export.Items.Add(" 50")    'start
                    Form1.LiBo_Export.Items.Add(Bogenwerte(3))
                    Form1.LiBo_Export.Items.Add(" 51")    'end
                    Form1.LiBo_Export.Items.Add(Bogenwerte(4))
                End If

                ' Chaining happens after "@" values are resolved, so a relative coordinate in the
                ' next element builds on the absolute end point just written. The state returns to
                ' "0" for the next header.
                Konturenteile(1) = Konturenteile(3)
                Konturenteile(2) = Konturenteile(4)
                Konturenteile(7) = "0"

            End If

        Next

        'Status löschen
        Form1.La_Status.Text = ""
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Splits LiBo_Mpr into blocks, each starting at a line that begins with "&lt;" or "!". When a
    ''' new start line arrives, the block gathered so far is processed and then dropped. The lines
    ''' before the first start line form a block of their own. Bearbeitung_durchsuchen only acts on
    ''' "&lt;" lines, so that block produces nothing.
    ''' </summary>
    Private Sub LiBo_Mpr_Bearbeitungen_suchen()
        Dim mprZeile As String = ""

        For z = 0 To Form1.LiBo_Mpr.Items.Count - 1
            mprZeile = Form1.LiBo_Mpr.Items.Item(z)

            'Bearbeitungsstart suchen
            If Left(mprZeile, 1) = "<" Or Left(mprZeile, 1) = "!" Then
                ' The count test skips processing when nothing has been gathered yet, as when the
                ' very first line is a start line.
                If Form1.LiBo_Bearbeitung.Items.Count > 0 Then
                    Bearbeitung_durchsuchen()
                End If
                ' Clearing happens after processing and before the start line is added, so the
                ' start line heads its own new block.
                Form1.LiBo_Bearbeitung.Items.Clear()
            End If
            Form1.LiBo_Bearbeitung.Items.Add(mprZeile)

        Next

    End Sub

    ''' <summary>
    ''' Looks at each line of the current block that starts with "&lt;" and dispatches on its first
    ''' four characters. For example, "&lt;102 ..." goes to the drilling writer. Codes 100, 105 and
    ''' 181 produce no output. Any code not listed gets a TEXT note from Bearbeitung_Else. Every
    ''' handler reads all of LiBo_Bearbeitung itself and takes only the block lines as input.
    ''' </summary>
    Private Sub Bearbeitung_durchsuchen()
        Dim Bearbeitung As String = ""
        Dim BearbeitungsArt As String = ""
        For i = 0 To Form1.LiBo_Bearbeitung.Items.Count - 1
            Bearbeitung = Form1.LiBo_Bearbeitung.Items.Item(i)

            If Left(Bearbeitung, 1) = "<" Then
                BearbeitungsArt = Left(Bearbeitung, 4)
                Select Case BearbeitungsArt
                    ' An empty Case still catches the code, which keeps it from reaching the Case
                    ' Else note.
                    Case "<100"     'Transformation

                    Case "<101"     'Kommentar
                        Bearbeitung_101()

                    Case "<102"     'Bohrung
                        Bearbeitung_102()

                    Case "<103"     'Nut
                        Bearbeitung_103()

                    Case "<105"     'Fräsen

                    Case "<109"     'Sägen
                        Bearbeitung_109()

                    Case "<112"     'Taschen
                        Bearbeitung_112()

                    Case "<181"     'Text_plattenbezogen

                    Case Else
                        Bearbeitung_Else()

                End Select

            End If

        Next

    End Sub

    ''' <summary>
    ''' Writes one TEXT entity on layer "Kommentar" at X 0 for each KM= line in the block. The notes
    ''' stack downward through PosZeileY.
    ''' </summary>
    Private Sub Bearbeitung_101()
        Dim Bearbeitung As String = ""
        Dim Kommentartext As String = ""
        For i = 0 To Form1.LiBo_Bearbeitung.Items.Count - 1
            Bearbeitung = Form1.LiBo_Bearbeitung.Items.Item(i)

            If Left(Bearbeitung, 3) = "KM=" Then
                ' The text starts at character 5, after KM= and the opening quote, and drops the
                ' last character, the closing quote. For example, KM="abc" has length 8, so Mid(…,
                ' 5, 3) gives "abc". A value without quotes loses its first and last characters.
                Kommentartext = Mid(Bearbeitung, 5, Len(Bearbeitung) - 5)

                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("TEXT")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Kommentar")
                Form1.LiBo_Export.Items.Add(" 10")    'startX
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 20")    'startY
                ' Note lines go below the drawing at Y = -80, -110, -140 and so on. A text height
                ' of 20 leaves 10 units between lines. PosZeileY is shared with Bearbeitung_Else
                ' and nothing in this module resets it; Ordner_bearbeiten sets it back for each file.
                Form1.LiBo_Export.Items.Add("-" & PosZeileY)
                Form1.LiBo_Export.Items.Add(" 30")    'startZ
                Form1.LiBo_Export.Items.Add("0.0")

                Form1.LiBo_Export.Items.Add(" 40")    'Texthöhe
                Form1.LiBo_Export.Items.Add("20.0")

                Form1.LiBo_Export.Items.Add("  1")    'Kommentartext
                Form1.LiBo_Export.Items.Add(Kommentartext)

                PosZeileY = PosZeileY + 30
            End If

        Next
    End Sub

    ''' <summary>
    ''' Writes drillings as CIRCLE entities on a layer named after the depth. It handles a single
    ''' hole, a row stepping from the start point, or a row centered on the start point. The spacing
    ''' direction comes either from the angle WI or from the vector XR/YR. The hole count comes
    ''' either from AN or from LA divided by AB.
    ''' </summary>
    Private Sub Bearbeitung_102()
        Dim Bearbeitung As String = ""
        Dim XA As String = ""
        Dim YA As String = ""
        Dim DU As String = ""
        Dim AN As String
        Dim LA As String
        Dim AB As String
        Dim TI As String = ""
        Dim CYCL As Boolean = False
        Dim MI As Integer
        Dim WI As String = ""
        Dim XR As String = ""
        Dim YR As String = ""
        Dim part() As String
        Dim item As String
        Dim da As Double
        Dim d As Double
        Dim c As Integer
        Dim l As Double
        Dim Radius As Double
        Dim Winkel As Double
        Dim WinkelDrehachse As Double
        Dim start_X As Double
        Dim start_Y As Double
        Dim Laenge As Boolean = False
        Dim RichtungsVektor As Boolean = False

        For i = 0 To Form1.LiBo_Bearbeitung.Items.Count - 1
            Bearbeitung = Form1.LiBo_Bearbeitung.Items.Item(i)

            ' Each key may appear once per block; a repeat overwrites it. XA and YA are kept both
            ' as the file's text, for the single hole, and as Doubles, for the row.
            If Left(Bearbeitung, 3) = "XA=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                XA = item
                start_X = Replace(XA, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)

            End If

            If Left(Bearbeitung, 3) = "YA=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                YA = item
                start_Y = Replace(YA, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "TI=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                TI = item
                ' Dots in the depth become underscores, so TI="12.5" gives the layer
                ' "VBohren_Tiefe_12_5".
                TI = Replace(TI, ".", "_")
            End If

            If Left(Bearbeitung, 3) = "DU=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                DU = item
                d = Replace(DU, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "AN=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                AN = item
                ' AN converts straight to Integer, so "3" gives 3. Without AN or LA, c stays 0 and
                ' the loop below writes no hole.
                c = AN
            End If

            If Left(Bearbeitung, 3) = "LA=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                LA = item
                l = Replace(LA, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)

                ' Once an LA line is seen, the count is worked out from LA and AB below and AN is
                ' ignored.
                Laenge = True
            End If

            If Left(Bearbeitung, 3) = "AB=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                AB = item
                da = Replace(AB, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If
            If Left(Bearbeitung, 3) = "WI=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                WI = item
                ' WI clears the vector flag and XR or YR sets it, so whichever of these comes last
                ' in the block decides how the angle is found.
                RichtungsVektor = False
            End If
            If Left(Bearbeitung, 3) = "XR=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                XR = item
                RichtungsVektor = True
            End If
            If Left(Bearbeitung, 3) = "YR=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                YR = item
                RichtungsVektor = True
            End If
            If Left(Bearbeitung, 3) = "MI=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                MI = item
                ' Only MI=1 selects the centered row; any other value keeps the row starting at
                ' the start point.
                If MI = 1 Then CYCL = True

            End If


        Next

        ' The vector (XR,YR) becomes an angle of 90 - atan(x/y) when y ≥ 0 and 270 - atan(x/y)
        ' when y < 0. The inner branches give the same value either way. For example, (1,1) gives
        ' 90 - 45 = 45; (1,-1) gives 270 - (-45) = 315; (0,1) gives 90.
        If RichtungsVektor = True Then
            Dim x1 As Double = Replace(XR, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            Dim y1 As Double = Replace(YR, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            Dim Radiant As Double = Math.Atan(x1 / y1)
            Winkel = Radiant * (180 / Math.PI)
            If y1 < 0 Then
                If Winkel < 0 Then
                    WinkelDrehachse = 270 + (Winkel * (-1))
                Else
                    WinkelDrehachse = 270 - Winkel
                End If
            Else
                If Winkel < 0 Then
                    WinkelDrehachse = 90 + (Winkel * (-1))
                Else
                    WinkelDrehachse = 90 - Winkel
                End If
            End If
        Else
            WinkelDrehachse = Replace(WI, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
        End If

        ' The count covers the length with step AB, counting both ends. For example, LA=64 with
        ' AB=32 gives Int(2) + 1 = 3 holes. A negative AB is treated by its absolute value here,
        ' but it still reverses the direction of the spacing vector below.
        If Laenge = True Then
            If da < 0 Then
                c = Int(l / (da * (-1))) + 1
            Else
                c = Int(l / da) + 1
            End If
        End If
        ' The spacing vector has length AB along the angle in degrees. For example, an angle of 90
        ' with AB=32 gives (0, 32), apart from rounding in cosine.
        Dim abstand_X As Double = Math.Cos(WinkelDrehachse * (Math.PI / 180)) * da
        Dim abstand_Y As Double = Math.Sin(WinkelDrehachse * (Math.PI / 180)) * da


        ' A single hole reuses the XA and YA text unchanged, so the file's own number format
        ' reaches the DXF.
        If c = 1 Then
            'Bohrung Point
            Form1.LiBo_Export.Items.Add("  0")
            Form1.LiBo_Export.Items.Add("CIRCLE")
            Form1.LiBo_Export.Items.Add("  8")
            Form1.LiBo_Export.Items.Add("VBohren_Tiefe_" & TI)
            Form1.LiBo_Export.Items.Add(" 10")    'X - Punkt
            Form1.LiBo_Export.Items.Add(XA)      'X - Punkt
            Form1.LiBo_Export.Items.Add(" 20")    'Y - Punkt
            Form1.LiBo_Export.Items.Add(YA)
            Form1.LiBo_Export.Items.Add(" 30")    'Z - Punkt
            Form1.LiBo_Export.Items.Add("0.0")
            ' The radius is half the diameter, written with a dot. For example, DU=8 gives "4" and
            ' DU=5 gives 2.5, which is "2.5" under any culture.
            Radius = d / 2
            DU = Radius.ToString
            DU = Replace(DU, ",", ".")
            Form1.LiBo_Export.Items.Add(" 40")    'Radius
            Form1.LiBo_Export.Items.Add(DU)
        Else

            ' The first hole sits at the start point, and each next one is shifted by the spacing
            ' vector.
            If CYCL = False Then
                Dim xPos As Double = start_X
                Dim yPos As Double = start_Y
                For z = 1 To c
                    Dim xString As String = xPos.ToString
                    xString = Replace(xString, ",", ".")

                    Dim yString As String = yPos.ToString
                    yString = Replace(yString, ",", ".")


                    'Bohrung
                    Form1.LiBo_Export.Items.Add("  0")
                    Form1.LiBo_Export.Items.Add("CIRCLE")
                    Form1.LiBo_Export.Items.Add("  8")
                    Form1.LiBo_Export.Items.Add("VBohren_Tiefe_" & TI)
                    Form1.LiBo_Export.Items.Add(" 10")    'X - Punkt
                    Form1.LiBo_Export.Items.Add(xString)      'X - Punkt
                    Form1.LiBo_Export.Items.Add(" 20")    'Y - Punkt
                    Form1.LiBo_Export.Items.Add(yString)
                    Form1.LiBo_Export.Items.Add(" 30")    'Z - Punkt
                    Form1.LiBo_Export.Items.Add("0.0")
                    Radius = d / 2
                    DU = Radius.ToString
                    DU = Replace(DU, ",", ".")
                    Form1.LiBo_Export.Items.Add(" 40")    'Radius
                    Form1.LiBo_Export.Items.Add(DU)
                    xPos = xPos + abstand_X
                    yPos = yPos + abstand_Y
                Next
            Else 'Spiegel

                ' The row is moved back by half its total span so it is centered on the start
                ' point. For example, 3 holes with spacing (32,0) start at X - 32, giving X - 32,
                ' X and X + 32.
                Dim xStart As Double = (abstand_X / 2) * (c - 1)
                Dim yStart As Double = (abstand_Y / 2) * (c - 1)
                Dim xPos As Double = start_X - xStart
                Dim yPos As Double = start_Y - yStart
                For z = 1 To c
                    Dim xString As String = xPos.ToString
                    xString = Replace(xString, ",", ".")

                    Dim yString As String = yPos.ToString
                    yString = Replace(yString, ",", ".")


                    'Bohrung
                    Form1.LiBo_Export.Items.Add("  0")
                    Form1.LiBo_Export.Items.Add("CIRCLE")
                    Form1.LiBo_Export.Items.Add("  8")
                    Form1.LiBo_Export.Items.Add("VBohren_Tiefe_" & TI)
                    Form1.LiBo_Export.Items.Add(" 10")    'X - Punkt
                    Form1.LiBo_Export.Items.Add(xString)      'X - Punkt
                    Form1.LiBo_Export.Items.Add(" 20")    'Y - Punkt
                    Form1.LiBo_Export.Items.Add(yString)
                    Form1.LiBo_Export.Items.Add(" 30")    'Z - Punkt
                    Form1.LiBo_Export.Items.Add("0.0")
                    Radius = d / 2
                    DU = Radius.ToString
                    DU = Replace(DU, ",", ".")
                    Form1.LiBo_Export.Items.Add(" 40")    'Radius
                    Form1.LiBo_Export.Items.Add(DU)
                    xPos = xPos + abstand_X
                    yPos = yPos + abstand_Y

                Next

            End If


        End If


    End Sub

    ''' <summary>
    ''' Draws grooves as closed five-line outlines on layer "Hori_Tasche". The outline is a strip of
    ''' width DU from the start point along the groove angle, ending in a point at distance TI. It
    ''' is drawn once, as a row from the start point, or as a row centered on the start point. The
    ''' rows step at right angles to the groove.
    ''' </summary>
    Private Sub Bearbeitung_103()
        Dim Bearbeitung As String = ""
        Dim XA As Double
        Dim YA As Double
        Dim c As Integer
        Dim d As Double
        Dim e As Double
        Dim f As Double
        Dim g As Double
        Dim XA_String As String = ""
        Dim YA_String As String = ""
        Dim DU_String As String = ""
        Dim TI_String As String = ""
        Dim WI_String As String = ""
        Dim BM_String As String = ""
        Dim AB_String As String
        Dim LA_String As String
        Dim AN_String As String
        Dim CYCL As Boolean = False
        Dim MI As Integer
        Dim part() As String
        Dim item As String
        Dim Laenge As Boolean = False
        Dim Winkel As Double
        Dim abstand_X As Double
        Dim abstand_Y As Double

        For i = 0 To Form1.LiBo_Bearbeitung.Items.Count - 1
            Bearbeitung = Form1.LiBo_Bearbeitung.Items.Item(i)

            If Left(Bearbeitung, 3) = "XA=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                XA_String = item
                XA = Replace(XA_String, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "YA=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                YA_String = item
                YA = Replace(YA_String, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "TI=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                TI_String = item
                e = Replace(TI_String, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "DU=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                DU_String = item
                d = Replace(DU_String, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "WI=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                WI_String = item
                Winkel = Replace(WI_String, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "BM=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                BM_String = item
            End If

            If Left(Bearbeitung, 3) = "AN=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                AN_String = item
                c = AN_String
            End If

            If Left(Bearbeitung, 3) = "LA=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                LA_String = item
                f = Replace(LA_String, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                Laenge = True
            End If

            If Left(Bearbeitung, 3) = "AB=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                AB_String = item
                g = Replace(AB_String, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "MI=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                MI = item
                If MI = 1 Then CYCL = True
            End If
        Next

        ' BM fixes the angle for the four axis values: XM 180, XP 0, YP 90, YM 270. With "C" the
        ' WI value stays. With any other BM, Winkel keeps whatever WI gave, or 0 if there was no
        ' WI.
        If BM_String = "XM" Then Winkel = 180
        If BM_String = "XP" Then Winkel = 0
        If BM_String = "YP" Then Winkel = 90
        If BM_String = "YM" Then Winkel = 270
        If BM_String = "C" Then Winkel = Winkel

        ' Same count rule as for drillings: LA=100 with AB=25 gives Int(4) + 1 = 5 grooves.
        If Laenge = True Then
            If g < 0 Then
                c = Int(f / (g * (-1))) + 1
            Else
                c = Int(f / g) + 1
            End If
        End If

        ' The spacing turns 90 degrees clockwise from the groove angle for C, YP and XM, and
        ' counterclockwise otherwise. For example, XP: 0 + 90 gives a step of (0, AB), and YP: 90
        ' - 90 gives (AB, 0).
        If BM_String = "C" Or BM_String = "YP" Or BM_String = "XM" Then
            abstand_X = Math.Cos((Winkel - 90) * (Math.PI / 180)) * g
            abstand_Y = Math.Sin((Winkel - 90) * (Math.PI / 180)) * g
        Else
            abstand_X = Math.Cos((Winkel + 90) * (Math.PI / 180)) * g
            abstand_Y = Math.Sin((Winkel + 90) * (Math.PI / 180)) * g

        End If


        ' In local coordinates, with x along the groove, the outline points are A (e,0), A1
        ' (e-d/2, d/2), A2 (0, d/2), A3 (0, -d/2) and A4 (e-d/2, -d/2). For example, d=10 and e=20
        ' give WinkelA 18.43° and Strecke_AB 15.81, so A1 is (15,5). Each point is then turned by
        ' Winkel and moved by XA/YA.
        Dim WinkelA As Double = Math.Atan(((d / 2) / (e - (d / 2)))) * (180 / Math.PI)
        Dim Strecke_AB As Double = Math.Sqrt((e - (d / 2)) * (e - (d / 2)) + (d / 2) * (d / 2))


        Dim WinkelAxe As Double = 0 + Winkel
        Dim tmp_Ax As Double = XA + Math.Cos(WinkelAxe * (Math.PI / 180)) * e  'A
        Dim tmp_Ay As Double = YA + Math.Sin(WinkelAxe * (Math.PI / 180)) * e

        WinkelAxe = WinkelA + Winkel
        Dim tmp_Ax1 As Double = XA + Math.Cos(WinkelAxe * (Math.PI / 180)) * Strecke_AB
        Dim tmp_Ay1 As Double = YA + Math.Sin(WinkelAxe * (Math.PI / 180)) * Strecke_AB
        WinkelAxe = 90 + Winkel
        Dim tmp_Ax2 As Double = XA + Math.Cos(WinkelAxe * (Math.PI / 180)) * (d / 2)
        Dim tmp_Ay2 As Double = YA + Math.Sin(WinkelAxe * (Math.PI / 180)) * (d / 2)
        WinkelAxe = 270 + Winkel
        Dim tmp_Ax3 As Double = XA + Math.Cos(WinkelAxe * (Math.PI / 180)) * (d / 2)
        Dim tmp_Ay3 As Double = YA + Math.Sin(WinkelAxe * (Math.PI / 180)) * (d / 2)
        WinkelAxe = 360 - WinkelA + Winkel
        Dim tmp_Ax4 As Double = XA + Math.Cos(WinkelAxe * (Math.PI / 180)) * Strecke_AB
        Dim tmp_Ay4 As Double = YA + Math.Sin(WinkelAxe * (Math.PI / 180)) * Strecke_AB

        ' The five lines A to A1, A1 to A2, A2 to A3, A3 to A4 and A4 to A close the outline.
        If c = 1 Then
            LineAdd(tmp_Ax, tmp_Ay, tmp_Ax1, tmp_Ay1, "Hori_Tasche")
            LineAdd(tmp_Ax1, tmp_Ay1, tmp_Ax2, tmp_Ay2, "Hori_Tasche")
            LineAdd(tmp_Ax2, tmp_Ay2, tmp_Ax3, tmp_Ay3, "Hori_Tasche")
            LineAdd(tmp_Ax3, tmp_Ay3, tmp_Ax4, tmp_Ay4, "Hori_Tasche")
            LineAdd(tmp_Ax4, tmp_Ay4, tmp_Ax, tmp_Ay, "Hori_Tasche")
        Else
            ' All five points move together by the spacing vector after each outline, so the
            ' copies keep their shape.
            If CYCL = False Then
                Dim start_XA As Double = tmp_Ax
                Dim start_XA1 As Double = tmp_Ax1
                Dim start_XA2 As Double = tmp_Ax2
                Dim start_XA3 As Double = tmp_Ax3
                Dim start_XA4 As Double = tmp_Ax4
                Dim start_YA As Double = tmp_Ay
                Dim start_YA1 As Double = tmp_Ay1
                Dim start_YA2 As Double = tmp_Ay2
                Dim start_YA3 As Double = tmp_Ay3
                Dim start_YA4 As Double = tmp_Ay4
                For z = 1 To c
                    LineAdd(start_XA, start_YA, start_XA1, start_YA1, "Hori_Tasche")
                    LineAdd(start_XA1, start_YA1, start_XA2, start_YA2, "Hori_Tasche")
                    LineAdd(start_XA2, start_YA2, start_XA3, start_YA3, "Hori_Tasche")
                    LineAdd(start_XA3, start_YA3, start_XA4, start_YA4, "Hori_Tasche")
                    LineAdd(start_XA4, start_YA4, start_XA, start_YA, "Hori_Tasche")

                    start_XA = start_XA + abstand_X
                    start_XA1 = start_XA1 + abstand_X
                    start_XA2 = start_XA2 + abstand_X
                    start_XA3 = start_XA3 + abstand_X
                    start_XA4 = start_XA4 + abstand_X
                    start_YA = start_YA + abstand_Y
                    start_YA1 = start_YA1 + abstand_Y
                    start_YA2 = start_YA2 + abstand_Y
                    start_YA3 = start_YA3 + abstand_Y
                    start_YA4 = start_YA4 + abstand_Y

                Next
            Else
                ' As with drillings, the first copy is moved back by half the span. With c=3 and a
                ' step of (0,25) it starts 25 below the start point.
                Dim abstand_X_Mi As Double = (abstand_X / 2) * (c - 1)
                Dim abstand_Y_Mi As Double = (abstand_Y / 2) * (c - 1)
                Dim start_XA As Double = tmp_Ax - abstand_X_Mi
                Dim start_XA1 As Double = tmp_Ax1 - abstand_X_Mi
                Dim start_XA2 As Double = tmp_Ax2 - abstand_X_Mi
                Dim start_XA3 As Double = tmp_Ax3 - abstand_X_Mi
                Dim start_XA4 As Double = tmp_Ax4 - abstand_X_Mi
                Dim start_YA As Double = tmp_Ay - abstand_Y_Mi
                Dim start_YA1 As Double = tmp_Ay1 - abstand_Y_Mi
                Dim start_YA2 As Double = tmp_Ay2 - abstand_Y_Mi
                Dim start_YA3 As Double = tmp_Ay3 - abstand_Y_Mi
                Dim start_YA4 As Double = tmp_Ay4 - abstand_Y_Mi
                For z = 1 To c
                    LineAdd(start_XA, start_YA, start_XA1, start_YA1, "Hori_Tasche")
                    LineAdd(start_XA1, start_YA1, start_XA2, start_YA2, "Hori_Tasche")
                    LineAdd(start_XA2, start_YA2, start_XA3, start_YA3, "Hori_Tasche")
                    LineAdd(start_XA3, start_YA3, start_XA4, start_YA4, "Hori_Tasche")
                    LineAdd(start_XA4, start_YA4, start_XA, start_YA, "Hori_Tasche")

                    start_XA = start_XA + abstand_X
                    start_XA1 = start_XA1 + abstand_X
                    start_XA2 = start_XA2 + abstand_X
                    start_XA3 = start_XA3 + abstand_X
                    start_XA4 = start_XA4 + abstand_X
                    start_YA = start_YA + abstand_Y
                    start_YA1 = start_YA1 + abstand_Y
                    start_YA2 = start_YA2 + abstand_Y
                    start_YA3 = start_YA3 + abstand_Y
                    start_YA4 = start_YA4 + abstand_Y


                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes a saw cut as one LINE on layer "Saege" from XA/YA to XE/YE. The values are copied as
    ''' text with quotes removed. A missing key leaves an empty value line in the output.
    ''' </summary>
    Private Sub Bearbeitung_109()
        Dim Bearbeitung As String = ""
        Dim Start_X As String = ""
        Dim Start_Y As String = ""
        Dim End_X As String = ""
        Dim End_Y As String = ""
        For i = 0 To Form1.LiBo_Bearbeitung.Items.Count - 1
            Bearbeitung = Form1.LiBo_Bearbeitung.Items.Item(i)

            If Left(Bearbeitung, 3) = "XA=" Then
                Dim part() As String = Split(Bearbeitung, "=")
                Dim item As String = part(1)
                item = Replace(item, """", "")
                Start_X = item

            End If

            If Left(Bearbeitung, 3) = "YA=" Then
                Dim part() As String = Split(Bearbeitung, "=")
                Dim item As String = part(1)
                item = Replace(item, """", "")
                Start_Y = item
            End If

            If Left(Bearbeitung, 3) = "XE=" Then
                Dim part() As String = Split(Bearbeitung, "=")
                Dim item As String = part(1)
                item = Replace(item, """", "")
                End_X = item

            End If

            If Left(Bearbeitung, 3) = "YE=" Then
                Dim part() As String = Split(Bearbeitung, "=")
                Dim item As String = part(1)
                item = Replace(item, """", "")
                End_Y = item
            End If
        Next

        Form1.LiBo_Export.Items.Add("  0")
        Form1.LiBo_Export.Items.Add("LINE")
        Form1.LiBo_Export.Items.Add("  8")
        Form1.LiBo_Export.Items.Add("Saege")
        Form1.LiBo_Export.Items.Add(" 10")    'startX
        Form1.LiBo_Export.Items.Add(Start_X)
        Form1.LiBo_Export.Items.Add(" 20")    'startY
        Form1.LiBo_Export.Items.Add(Start_Y)
        Form1.LiBo_Export.Items.Add(" 30")    'startZ
        Form1.LiBo_Export.Items.Add("0.0")

        Form1.LiBo_Export.Items.Add(" 11")    'endeX
        Form1.LiBo_Export.Items.Add(End_X)
        Form1.LiBo_Export.Items.Add(" 21")    'endeY
        Form1.LiBo_Export.Items.Add(End_Y)
        Form1.LiBo_Export.Items.Add(" 31")    'endeZ
        Form1.LiBo_Export.Items.Add("0.0")


    End Sub

    ''' <summary>
    ''' Draws a pocket of length LA along angle WI and width BR, centered on XA/YA, on a layer named
    ''' after the depth. A radius RD &gt; 0 rounds the corners unless ChBo_TaschenEckig is checked.
    ''' A pocket whose sizes describe a circle is written as one CIRCLE of radius RD.
    ''' </summary>
    Private Sub Bearbeitung_112()
        Dim Bearbeitung As String = ""
        Dim XA As String = ""
        Dim YA As String = ""
        Dim RD As String = ""
        Dim r As Double
        Dim LA As String
        Dim l As Double
        Dim BR As String = ""
        Dim b As Double
        Dim WI As String = ""
        Dim TI As String = ""
        Dim part() As String
        Dim item As String
        Dim start_X As Double
        Dim start_Y As Double
        Dim Winkel As Double
        Dim WinkelTasche As Double
        Dim WinkelWi As Double
        Dim StreckeTasche As Double
        Dim WinkelTaAchse As Double
        Dim StreckeTaAchse As Double
        Dim WinkelTaCAchse As Double
        Dim StreckeTaCAchse As Double
        Dim Slot As Boolean = False
        Dim TaAx, TaAy, TaBx, TaBy, TaCx, TaCy, TaDx, TaDy As Double
        Dim TaAAx, TaAAy, TaAAx1, TaAAy1, TaAAx3, TaAAy3, TaAAx4, TaAAy4 As Double
        Dim TaAAx11, TaAAy11, TaAAx12, TaAAy12, TaAAx14, TaAAy14, TaAAx15, TaAAy15 As Double
        Dim TaAx_String, TaAy_String, TaAAx_String, TaAAy_String, TaAAx1_String, TaAAy1_String, TaBx_String, TaBy_String As String
        Dim TaAAx3_String, TaAAy3_String, TaAAx4_String, TaAAy4_String, TaCx_String, TaCy_String, TaAAx11_String, TaAAy11_String As String
        Dim TaAAx12_String, TaAAy12_String, TaDx_String, TaDy_String, TaAAx14_String, TaAAy14_String, TaAAx15_String, TaAAy15_String As String
        Dim WinkelWi_String As String

        For i = 0 To Form1.LiBo_Bearbeitung.Items.Count - 1
            Bearbeitung = Form1.LiBo_Bearbeitung.Items.Item(i)

            If Left(Bearbeitung, 3) = "XA=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                XA = item
                start_X = Replace(XA, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "YA=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                YA = item
                start_Y = Replace(YA, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "TI=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                TI = item
                TI = Replace(TI, ".", "_")
            End If

            If Left(Bearbeitung, 3) = "RD=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                RD = item
                r = Replace(RD, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "LA=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                LA = item
                l = Replace(LA, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "BR=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                BR = item
                b = Replace(BR, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If

            If Left(Bearbeitung, 3) = "WI=" Then
                part = Split(Bearbeitung, "=")
                item = part(1)
                item = Replace(item, """", "")
                WI = item
                Winkel = Replace(WI, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If
        Next
        ' The circle case holds when length and width both equal the diameter, for example
        ' LA=BR=20 with RD=10. It also holds when only a radius is given (LA and BR absent or 0)
        ' and RD > 0.
        If l = b And l = r * 2 Then Slot = True
        If l = 0 And b = 0 And r > 0 Then Slot = True
        If Slot = False Then
            ' For rounded corners three reference points per quadrant are measured from the
            ' center, each as an angle and a distance: the end of the long edge (l/2, b/2-r), the
            ' end of the short edge (l/2-r, b/2) and the arc center (l/2-r, b/2-r).
            If r > 0 And Form1.ChBo_TaschenEckig.Checked = False Then
                WinkelTasche = Math.Atan(((b / 2 - r) / (l / 2))) * (180 / Math.PI)
                StreckeTasche = Math.Sqrt((l / 2) * (l / 2) + (b / 2 - r) * (b / 2 - r))
                WinkelTaAchse = Math.Atan(b / 2 / (l / 2 - r)) * (180 / Math.PI)
                StreckeTaAchse = Math.Sqrt((l / 2 - r) * (l / 2 - r) + (b / 2) * (b / 2))
                WinkelTaCAchse = Math.Atan(((b / 2 - r) / (l / 2 - r))) * (180 / Math.PI)
                StreckeTaCAchse = Math.Sqrt((l / 2 - r) * (l / 2 - r) + (b / 2 - r) * (b / 2 - r))
            Else
                ' For sharp corners the single reference point is the corner (l/2, b/2). For
                ' example, l=100 and b=60 give atan(30/50) = 30.96° and a distance of 58.31.
                WinkelTasche = Math.Atan(((b / 2) / (l / 2))) * (180 / Math.PI)
                StreckeTasche = Math.Sqrt((l / 2) * (l / 2) + (b / 2) * (b / 2))
            End If
            ' Corners A to D are the reference point mirrored into the four quadrants (+,+),
            ' (-,+), (-,-), (+,-), then turned by Winkel. The rounded branch below replaces B, C
            ' and D with tangent points.
            WinkelWi = WinkelTasche + Winkel
            TaAx = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTasche  'A
            TaAy = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTasche
            WinkelWi = 180 - WinkelTasche + Winkel
            TaBx = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTasche  'B
            TaBy = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTasche
            WinkelWi = 180 + WinkelTasche + Winkel
            TaCx = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTasche  'C
            TaCy = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTasche
            WinkelWi = 360 - WinkelTasche + Winkel
            TaDx = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTasche  'D
            TaDy = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTasche

            ' For l=100, b=60, r=10 and Winkel 0 at (0,0): A (50,20), AA (40,30), center AA1
            ' (40,20), B (-40,30), AA3 (-50,20), center AA4 (-40,20), C (-50,-20), AA11 (-40,-30),
            ' center AA12 (-40,-20), D (40,-30), AA14 (50,-20), center AA15 (40,-20).
            If r > 0 And Form1.ChBo_TaschenEckig.Checked = False Then

                WinkelWi = WinkelTasche + Winkel
                TaAx = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTasche
                TaAy = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTasche

                WinkelWi = WinkelTaAchse + Winkel
                TaAAx = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTaAchse
                TaAAy = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTaAchse

                WinkelWi = WinkelTaCAchse + Winkel
                TaAAx1 = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTaCAchse
                TaAAy1 = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTaCAchse

                WinkelWi = 180 - WinkelTaAchse + Winkel
                TaBx = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTaAchse
                TaBy = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTaAchse

                WinkelWi = 180 - WinkelTasche + Winkel
                TaAAx3 = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTasche
                TaAAy3 = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTasche

                WinkelWi = 180 - WinkelTaCAchse + Winkel
                TaAAx4 = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTaCAchse
                TaAAy4 = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTaCAchse

                WinkelWi = 180 + WinkelTasche + Winkel
                TaCx = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTasche
                TaCy = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTasche

                WinkelWi = 180 + WinkelTaAchse + Winkel
                TaAAx11 = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTaAchse
                TaAAy11 = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTaAchse

                WinkelWi = 180 + WinkelTaCAchse + Winkel
                TaAAx12 = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTaCAchse
                TaAAy12 = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTaCAchse

                WinkelWi = 360 - WinkelTaAchse + Winkel
                TaDx = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTaAchse
                TaDy = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTaAchse

                WinkelWi = 360 - WinkelTasche + Winkel
                TaAAx14 = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTasche
                TaAAy14 = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTasche

                WinkelWi = 360 - WinkelTaCAchse + Winkel
                TaAAx15 = start_X + Math.Cos(WinkelWi * (Math.PI / 180)) * StreckeTaCAchse
                TaAAy15 = start_Y + Math.Sin(WinkelWi * (Math.PI / 180)) * StreckeTaCAchse
            End If

            ' Each coordinate is turned into text with a dot decimal separator. With sharp corners
            ' the AA points are never set and stay 0, but they are not written either.
            TaAx_String = Replace(TaAx.ToString, ",", ".")
            TaAy_String = Replace(TaAy.ToString, ",", ".")
            TaAAx_String = Replace(TaAAx.ToString, ",", ".")
            TaAAy_String = Replace(TaAAy.ToString, ",", ".")
            TaAAx1_String = Replace(TaAAx1.ToString, ",", ".")
            TaAAy1_String = Replace(TaAAy1.ToString, ",", ".")
            TaBx_String = Replace(TaBx.ToString, ",", ".")
            TaBy_String = Replace(TaBy.ToString, ",", ".")
            TaAAx3_String = Replace(TaAAx3.ToString, ",", ".")
            TaAAy3_String = Replace(TaAAy3.ToString, ",", ".")
            TaAAx4_String = Replace(TaAAx4.ToString, ",", ".")
            TaAAy4_String = Replace(TaAAy4.ToString, ",", ".")
            TaCx_String = Replace(TaCx.ToString, ",", ".")
            TaCy_String = Replace(TaCy.ToString, ",", ".")
            TaAAx11_String = Replace(TaAAx11.ToString, ",", ".")
            TaAAy11_String = Replace(TaAAy11.ToString, ",", ".")
            TaAAx12_String = Replace(TaAAx12.ToString, ",", ".")
            TaAAy12_String = Replace(TaAAy12.ToString, ",", ".")
            TaDx_String = Replace(TaDx.ToString, ",", ".")
            TaDy_String = Replace(TaDy.ToString, ",", ".")
            TaAAx14_String = Replace(TaAAx14.ToString, ",", ".")
            TaAAy14_String = Replace(TaAAy14.ToString, ",", ".")
            TaAAx15_String = Replace(TaAAx15.ToString, ",", ".")
            TaAAy15_String = Replace(TaAAy15.ToString, ",", ".")


            '' Bogen
            If r > 0 And Form1.ChBo_TaschenEckig.Checked = False Then
                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("ARC")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)

                Form1.LiBo_Export.Items.Add(" 10")    'X - Mitte
                Form1.LiBo_Export.Items.Add(TaAAx1_String)
                Form1.LiBo_Export.Items.Add(" 20")    'Y -Mitte
                Form1.LiBo_Export.Items.Add(TaAAy1_String)
                Form1.LiBo_Export.Items.Add(" 30")    'Z - Mitte
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 40")    'Radius
                Form1.LiBo_Export.Items.Add(RD)
                Form1.LiBo_Export.Items.Add(" 50")    'Start_Winkel
                ' DXF arcs run counterclockwise from group 50 to group 51. So 0 to 90 here, and
                ' 270 to 0 for the last corner, each cover one quarter turned by Winkel.
                WinkelWi = 0 + Winkel
                WinkelWi_String = Replace(WinkelWi.ToString, ",", ".")
                Form1.LiBo_Export.Items.Add(WinkelWi_String)
                Form1.LiBo_Export.Items.Add(" 51")    'End_Winkel
                WinkelWi = 90 + Winkel
                WinkelWi_String = Replace(WinkelWi.ToString, ",", ".")
                Form1.LiBo_Export.Items.Add(WinkelWi_String)


                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("LINE")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")  'X
                Form1.LiBo_Export.Items.Add(TaAAx_String)
                Form1.LiBo_Export.Items.Add(" 20")  'Y
                Form1.LiBo_Export.Items.Add(TaAAy_String)
                Form1.LiBo_Export.Items.Add(" 30")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 11")  'X
                Form1.LiBo_Export.Items.Add(TaBx_String)
                Form1.LiBo_Export.Items.Add(" 21")  'Y
                Form1.LiBo_Export.Items.Add(TaBy_String)
                Form1.LiBo_Export.Items.Add(" 31")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
            Else
                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("LINE")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")  'X
                Form1.LiBo_Export.Items.Add(TaAx_String)
                Form1.LiBo_Export.Items.Add(" 20")  'Y
                Form1.LiBo_Export.Items.Add(TaAy_String)
                Form1.LiBo_Export.Items.Add(" 30")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 11")  'X
                Form1.LiBo_Export.Items.Add(TaBx_String)
                Form1.LiBo_Export.Items.Add(" 21")  'Y
                Form1.LiBo_Export.Items.Add(TaBy_String)
                Form1.LiBo_Export.Items.Add(" 31")  'Z
                Form1.LiBo_Export.Items.Add("0.0")

            End If
            If r > 0 And Form1.ChBo_TaschenEckig.Checked = False Then
                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("ARC")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")    'X - Mitte
                Form1.LiBo_Export.Items.Add(TaAAx4_String)
                Form1.LiBo_Export.Items.Add(" 20")    'Y -Mitte
                Form1.LiBo_Export.Items.Add(TaAAy4_String)
                Form1.LiBo_Export.Items.Add(" 30")    'Z - Mitte
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 40")    'Radius
                Form1.LiBo_Export.Items.Add(RD)
                Form1.LiBo_Export.Items.Add(" 50")    'Start_Winkel
                WinkelWi = 90 + Winkel
                WinkelWi_String = Replace(WinkelWi.ToString, ",", ".")
                Form1.LiBo_Export.Items.Add(WinkelWi_String)
                Form1.LiBo_Export.Items.Add(" 51")    'End_Winkel
                WinkelWi = 180 + Winkel
                WinkelWi_String = Replace(WinkelWi.ToString, ",", ".")
                Form1.LiBo_Export.Items.Add(WinkelWi_String)

                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("LINE")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")  'X
                Form1.LiBo_Export.Items.Add(TaAAx3_String)
                Form1.LiBo_Export.Items.Add(" 20")  'Y
                Form1.LiBo_Export.Items.Add(TaAAy3_String)
                Form1.LiBo_Export.Items.Add(" 30")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 11")  'X
                Form1.LiBo_Export.Items.Add(TaCx_String)
                Form1.LiBo_Export.Items.Add(" 21")  'Y
                Form1.LiBo_Export.Items.Add(TaCy_String)
                Form1.LiBo_Export.Items.Add(" 31")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
            Else
                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("LINE")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")  'X
                Form1.LiBo_Export.Items.Add(TaBx_String)
                Form1.LiBo_Export.Items.Add(" 20")  'Y
                Form1.LiBo_Export.Items.Add(TaBy_String)
                Form1.LiBo_Export.Items.Add(" 30")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 11")  'X
                Form1.LiBo_Export.Items.Add(TaCx_String)
                Form1.LiBo_Export.Items.Add(" 21")  'Y
                Form1.LiBo_Export.Items.Add(TaCy_String)
                Form1.LiBo_Export.Items.Add(" 31")  'Z
                Form1.LiBo_Export.Items.Add("0.0")


            End If
            If r > 0 And Form1.ChBo_TaschenEckig.Checked = False Then
                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("ARC")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")    'X - Mitte
                Form1.LiBo_Export.Items.Add(TaAAx12_String)
                Form1.LiBo_Export.Items.Add(" 20")    'Y -Mitte
                Form1.LiBo_Export.Items.Add(TaAAy12_String)
                Form1.LiBo_Export.Items.Add(" 30")    'Z - Mitte
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 40")    'Radius
                Form1.LiBo_Export.Items.Add(RD)
                Form1.LiBo_Export.Items.Add(" 50")    'Start_Winkel
                WinkelWi = 180 + Winkel
                WinkelWi_String = Replace(WinkelWi.ToString, ",", ".")
                Form1.LiBo_Export.Items.Add(WinkelWi_String)
                Form1.LiBo_Export.Items.Add(" 51")    'End_Winkel
                WinkelWi = 270 + Winkel
                WinkelWi_String = Replace(WinkelWi.ToString, ",", ".")
                Form1.LiBo_Export.Items.Add(WinkelWi_String)

                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("LINE")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")  'X
                Form1.LiBo_Export.Items.Add(TaAAx11_String)
                Form1.LiBo_Export.Items.Add(" 20")  'Y
                Form1.LiBo_Export.Items.Add(TaAAy11_String)
                Form1.LiBo_Export.Items.Add(" 30")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 11")  'X
                Form1.LiBo_Export.Items.Add(TaDx_String)
                Form1.LiBo_Export.Items.Add(" 21")  'Y
                Form1.LiBo_Export.Items.Add(TaDy_String)
                Form1.LiBo_Export.Items.Add(" 31")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
            Else
                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("LINE")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")  'X
                Form1.LiBo_Export.Items.Add(TaCx_String)
                Form1.LiBo_Export.Items.Add(" 20")  'Y
                Form1.LiBo_Export.Items.Add(TaCy_String)
                Form1.LiBo_Export.Items.Add(" 30")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 11")  'X
                Form1.LiBo_Export.Items.Add(TaDx_String)
                Form1.LiBo_Export.Items.Add(" 21")  'Y
                Form1.LiBo_Export.Items.Add(TaDy_String)
                Form1.LiBo_Export.Items.Add(" 31")  'Z
                Form1.LiBo_Export.Items.Add("0.0")

            End If
            If r > 0 And Form1.ChBo_TaschenEckig.Checked = False Then
                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("ARC")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")    'X - Mitte
                Form1.LiBo_Export.Items.Add(TaAAx15_String)
                Form1.LiBo_Export.Items.Add(" 20")    'Y -Mitte
                Form1.LiBo_Export.Items.Add(TaAAy15_String)
                Form1.LiBo_Export.Items.Add(" 30")    'Z - Mitte
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 40")    'Radius
                Form1.LiBo_Export.Items.Add(RD)
                Form1.LiBo_Export.Items.Add(" 50")    'Start_Winkel
                WinkelWi = 270 + Winkel
                WinkelWi_String = Replace(WinkelWi.ToString, ",", ".")
                Form1.LiBo_Export.Items.Add(WinkelWi_String)
                Form1.LiBo_Export.Items.Add(" 51")    'End_Winkel
                WinkelWi = 0 + Winkel
                WinkelWi_String = Replace(WinkelWi.ToString, ",", ".")
                Form1.LiBo_Export.Items.Add(WinkelWi_String)

                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("LINE")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")  'X
                Form1.LiBo_Export.Items.Add(TaAAx14_String)
                Form1.LiBo_Export.Items.Add(" 20")  'Y
                Form1.LiBo_Export.Items.Add(TaAAy14_String)
                Form1.LiBo_Export.Items.Add(" 30")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 11")  'X
                Form1.LiBo_Export.Items.Add(TaAx_String)
                Form1.LiBo_Export.Items.Add(" 21")  'Y
                Form1.LiBo_Export.Items.Add(TaAy_String)
                Form1.LiBo_Export.Items.Add(" 31")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
            Else
                Form1.LiBo_Export.Items.Add("  0")
                Form1.LiBo_Export.Items.Add("LINE")
                Form1.LiBo_Export.Items.Add("  8")
                Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
                Form1.LiBo_Export.Items.Add(" 10")  'X
                Form1.LiBo_Export.Items.Add(TaDx_String)
                Form1.LiBo_Export.Items.Add(" 20")  'Y
                Form1.LiBo_Export.Items.Add(TaDy_String)
                Form1.LiBo_Export.Items.Add(" 30")  'Z
                Form1.LiBo_Export.Items.Add("0.0")
                Form1.LiBo_Export.Items.Add(" 11")  'X
                Form1.LiBo_Export.Items.Add(TaAx_String)
                Form1.LiBo_Export.Items.Add(" 21")  'Y
                Form1.LiBo_Export.Items.Add(TaAy_String)
                Form1.LiBo_Export.Items.Add(" 31")  'Z
                Form1.LiBo_Export.Items.Add("0.0")

            End If
        Else
            ' The circle case writes XA, YA and RD as the file's text, without converting them to
            ' numbers.
            Form1.LiBo_Export.Items.Add("  0")
            Form1.LiBo_Export.Items.Add("CIRCLE")
            Form1.LiBo_Export.Items.Add("  8")
            Form1.LiBo_Export.Items.Add("Tasche_Tiefe_" & TI)
            Form1.LiBo_Export.Items.Add(" 10")  'X
            Form1.LiBo_Export.Items.Add(XA)
            Form1.LiBo_Export.Items.Add(" 20")  'Y
            Form1.LiBo_Export.Items.Add(YA)
            Form1.LiBo_Export.Items.Add(" 30")  'Z
            Form1.LiBo_Export.Items.Add("0.0")
            Form1.LiBo_Export.Items.Add(" 40")  'Radius
            Form1.LiBo_Export.Items.Add(RD)

        End If
    End Sub

    ''' <summary>
    ''' Writes the start point of the block as a POINT on layer "unbekannt", but only when both XA
    ''' and YA were found.
    ''' </summary>
    Private Sub Bearbeitung_Point()
        Dim Bearbeitung As String = ""
        Dim XA As String = ""
        Dim YA As String = ""
        For i = 0 To Form1.LiBo_Bearbeitung.Items.Count - 1
            Bearbeitung = Form1.LiBo_Bearbeitung.Items.Item(i)

            If Left(Bearbeitung, 3) = "XA=" Then
                Dim part() As String = Split(Bearbeitung, "=")
                Dim item As String = part(1)
                item = Replace(item, """", "")
                XA = item
            End If

            If Left(Bearbeitung, 3) = "YA=" Then
                Dim part() As String = Split(Bearbeitung, "=")
                Dim item As String = part(1)
                item = Replace(item, """", "")
                YA = item
            End If
        Next

        If XA <> "" And YA <> "" Then
            Form1.LiBo_Export.Items.Add("  0")
            Form1.LiBo_Export.Items.Add("POINT")
            Form1.LiBo_Export.Items.Add("  8")
            Form1.LiBo_Export.Items.Add("unbekannt")
            Form1.LiBo_Export.Items.Add(" 10")
            Form1.LiBo_Export.Items.Add(XA)
            Form1.LiBo_Export.Items.Add(" 20")
            Form1.LiBo_Export.Items.Add(YA)
            Form1.LiBo_Export.Items.Add(" 30")
            Form1.LiBo_Export.Items.Add("0.0")
        End If


    End Sub

    ''' <summary>
    ''' Writes a TEXT note on layer "Kommentar" naming the start line of an unhandled block, with "
    ''' --&gt; wurde nicht ausgewertet" appended. It uses the same PosZeileY row as Bearbeitung_101,
    ''' so comments and these notes stack in file order.
    ''' </summary>
    Private Sub Bearbeitung_Else()
        Dim Bearbeitung As String = ""
        Dim Kommentartext As String = ""
        For i = 0 To Form1.LiBo_Bearbeitung.Items.Count - 1
            Bearbeitung = Form1.LiBo_Bearbeitung.Items.Item(i)

            ' If the block has several "<" lines, the last one gives the note text.
            If Left(Bearbeitung, 1) = "<" Then
                Kommentartext = Bearbeitung & " --> wurde nicht ausgewertet"
            End If
        Next

        Form1.LiBo_Export.Items.Add("  0")
        Form1.LiBo_Export.Items.Add("TEXT")
        Form1.LiBo_Export.Items.Add("  8")
        Form1.LiBo_Export.Items.Add("Kommentar")
        Form1.LiBo_Export.Items.Add(" 10")    'startX
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 20")    'startY
        Form1.LiBo_Export.Items.Add("-" & PosZeileY)
        Form1.LiBo_Export.Items.Add(" 30")    'startZ
        Form1.LiBo_Export.Items.Add("0.0")

        Form1.LiBo_Export.Items.Add(" 40")    'Texthöhe
        Form1.LiBo_Export.Items.Add("20.0")

        Form1.LiBo_Export.Items.Add("  1")    'Kommentartext
        Form1.LiBo_Export.Items.Add(Kommentartext)

        PosZeileY = PosZeileY + 30
    End Sub

    ''' <summary>
    ''' Writes one LINE with Z 0 at both ends. Each coordinate is formatted with the current culture
    ''' and any comma is turned into a dot, so 12.5 is always written "12.5".
    ''' </summary>
    Public Sub LineAdd(ByVal StartX As Double, ByVal StartY As Double, ByVal EndeX As Double, ByVal EndeY As Double, ByVal Layer As String)
        Dim iStartX As String = StartX.ToString
        iStartX = Replace(iStartX, ",", ".")
        Dim iStartY As String = StartY.ToString
        iStartY = Replace(iStartY, ",", ".")
        Dim iEndeX As String = EndeX.ToString
        iEndeX = Replace(iEndeX, ",", ".")
        Dim iEndeY As String = EndeY.ToString
        iEndeY = Replace(iEndeY, ",", ".")

        Form1.LiBo_Export.Items.Add("  0")
        Form1.LiBo_Export.Items.Add("LINE")
        Form1.LiBo_Export.Items.Add("  8")
        Form1.LiBo_Export.Items.Add(Layer)
        Form1.LiBo_Export.Items.Add(" 10")
        Form1.LiBo_Export.Items.Add(iStartX)
        Form1.LiBo_Export.Items.Add(" 20")
        Form1.LiBo_Export.Items.Add(iStartY)
        Form1.LiBo_Export.Items.Add(" 30")
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 11")
        Form1.LiBo_Export.Items.Add(iEndeX)
        Form1.LiBo_Export.Items.Add(" 21")
        Form1.LiBo_Export.Items.Add(iEndeY)
        Form1.LiBo_Export.Items.Add(" 31")
        Form1.LiBo_Export.Items.Add("0.0")
    End Sub

    ''' <summary>
    ''' Writes a CIRCLE from a center and a diameter. DXF needs the radius, so the diameter is
    ''' halved first: 8 gives "4" and 5 gives "2.5".
    ''' </summary>
    Public Sub CircleAdd(ByVal MitteX As Double, ByVal MitteY As Double, ByVal Durchmesser As Double, ByVal Layer As String)
        Dim iMitteX As String = MitteX.ToString
        iMitteX = Replace(iMitteX, ",", ".")
        Dim iMitteY As String = MitteY.ToString
        iMitteY = Replace(iMitteY, ",", ".")
        Dim Radius As Double = Durchmesser / 2
        Dim iRadius As String = Radius.ToString
        iRadius = Replace(iRadius, ",", ".")

        Form1.LiBo_Export.Items.Add("  0")
        Form1.LiBo_Export.Items.Add("CIRCLE")
        Form1.LiBo_Export.Items.Add("  8")
        Form1.LiBo_Export.Items.Add(Layer)
        Form1.LiBo_Export.Items.Add(" 10")  'X
        Form1.LiBo_Export.Items.Add(iMitteX)
        Form1.LiBo_Export.Items.Add(" 20")  'Y
        Form1.LiBo_Export.Items.Add(iMitteY)
        Form1.LiBo_Export.Items.Add(" 30")  'Z
        Form1.LiBo_Export.Items.Add("0.0")
        Form1.LiBo_Export.Items.Add(" 40")  'Radius
        Form1.LiBo_Export.Items.Add(iRadius)
    End Sub

End Module
