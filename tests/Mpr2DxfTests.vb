Imports System.Reflection

''' <summary>
''' The jobs of the program, run on the default Form1 instance that mprDatei and dxfDatei write to.
''' Run with LANG=de_DE.UTF-8, as the program is.
''' </summary>
Public Class Mpr2DxfTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random temp folder, and the trailing separator is needed
    ''' because dxf_erzeugen joins the folder and the file name with no separator of its own.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & Path.DirectorySeparatorChar

    Private ReadOnly Property Form As Form1
        Get
            ' The default instance is shared by every test and keeps its list contents and check
            ' box states between tests, so each test resets what it depends on.
            Return Global.Welle2Mpr11.My.MyProject.Forms.Form1
        End Get
    End Property

    Public Sub New()
        ' xUnit builds a new class instance for each test, so every test starts with an empty
        ' folder of its own, and Dispose removes it again together with every .mpr and .dxf
        ' written into it.
        Directory.CreateDirectory(Ordner)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Ordner, True)
    End Sub

    ''' <summary>Converts one file as Ordner_bearbeiten does and returns the written DXF lines.</summary>
    Private Function Konvertieren(Dateiname As String, Inhalt As String) As String()
        ' The input is written with Encoding.Default, the same encoding dxf_erzeugen uses for its
        ' output, so non-ASCII text keeps its bytes on the way through.
        File.WriteAllText(Ordner & Dateiname, Inhalt, System.Text.Encoding.Default)
        ' dxf_erzeugen writes every item of LiBo_Export, so entities left over from an earlier
        ' conversion on the shared form would otherwise show up in this file.
        For Each Liste In {Form.LiBo_Mpr, Form.LiBo_Konturen, Form.LiBo_Export, Form.LiBo_VariablenListe, Form.LiBo_Bearbeitung}
            Liste.Items.Clear()
        Next
        ' PosZeileY is module state that outlives a conversion; resetting it makes each run start
        ' from the same value, which the expected comment positions depend on.
        PosZeileY = 80
        ' The read must come before dxf_erzeugen, because the writer only copies whatever
        ' LiBo_Export holds at that moment.
        MprDatei_holen(Ordner, Dateiname)
        dxf_erzeugen(Ordner, Dateiname)
        ' The DXF name is derived with the same ChangeExtension call dxf_erzeugen uses, for
        ' example Beispiel.mpr gives Beispiel.dxf.
        Return File.ReadAllLines(Ordner & Path.ChangeExtension(Dateiname, ".dxf"), System.Text.Encoding.Default)
    End Function

    ''' <summary>The entities of an ENTITIES section, each as its group codes (trimmed) to values.</summary>
    Private Shared Function Entitaeten(Zeilen As String()) As List(Of Dictionary(Of String, String))
        Dim Liste As New List(Of Dictionary(Of String, String))
        For z = 4 To Zeilen.Length - 5 Step 2
            ' Group code 0 opens a new entity, so the first pair after the header must have code
            ' 0, or Last() fails on the empty list. A repeated code inside one entity keeps its
            ' later value.
            If Zeilen(z).Trim() = "0" Then Liste.Add(New Dictionary(Of String, String))
            Liste.Last()(Zeilen(z).Trim()) = Zeilen(z + 1)
        Next
        Return Liste
    End Function

    Private Shared Function Beispiel() As String
        ' Beispiel.mpr is read from the directory the test assembly runs from.
        Return File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Beispiel.mpr"), System.Text.Encoding.Default)
    End Function

    <Fact>
    Public Sub Start_MachtForm1MitIhrenBildernZumHauptformular()
        Dim App As New Global.Welle2Mpr11.My.MyApplication()
        ' OnCreateMainForm and MainForm are non-public members of the application framework, so
        ' they are reached through reflection to run the same start-up path the program uses.
        App.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(App, Nothing)
        Dim Haupt = App.GetType().GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(App)

        Assert.Same(Form, Haupt)
        Assert.Equal("Mpr2Dxf", Form.Text)
        Assert.NotNull(Form.Icon)
        Assert.NotNull(Form.PictureBox1.Image)
        Assert.NotNull(Form.BuDateiOeffnen.BackgroundImage)
    End Sub

    ''' <summary>Clicks a button; its dialog (a folder dialog on the folder shown, or a message) is accepted as it is.</summary>
    Private Sub KlickenUndAnnehmen(Knopf As Button)
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing inside the modal loop
        ' that PerformClick blocks in, polling every 200 ms.
        Dim Uhr As New Timer With {.Interval = 200}
        AddHandler Uhr.Tick, Sub()
                                 Dim Dialog = Application.OpenForms.Cast(Of Windows.Forms.Form).Last()
                                 ' While no dialog is open yet, the last open form is the main
                                 ' form itself, and the tick waits for the next round.
                                 If Dialog Is Form Then Return
                                 ' The timer stops before closing the dialog so that it cannot act
                                 ' on any form opened later.
                                 Uhr.Stop()
                                 Dialog.DialogResult = DialogResult.OK
                             End Sub
        Uhr.Start()
        ' Showing the form puts it into Application.OpenForms, which the check above compares
        ' against.
        Form.Show()
        Knopf.PerformClick()
    End Sub

    <Fact>
    Public Sub Quellordner_ListetNurMprDateien_UndAlleAuswaehlenSchaltetUm()
        ' The .mprx file must not be listed, and a.mpr is expected before b.mpr, although b.mpr is
        ' written first.
        For Each Name In {"b.mpr", "a.mpr", "c.mprx"}
            File.WriteAllText(Ordner & Name, "")
        Next
        ' The label is given the folder without a separator; after the dialog is accepted it is
        ' expected back with one.
        Form.La_Dateipfad.Text = Ordner.TrimEnd(Path.DirectorySeparatorChar)
        KlickenUndAnnehmen(Form.BuDateiOeffnen)

        Assert.Equal(Ordner, Form.La_Dateipfad.Text)
        Assert.Equal(Ordner, Form.La_Zielordner.Text)
        Assert.Equal({"a.mpr", "b.mpr"}, Form.LiBoChe_DateiListe.Items.Cast(Of String)())
        Assert.False(Form.La_OrdnerWaehlen.Visible)

        ' The same button toggles between all checked and none checked.
        Form.Bu_AlleAuswaehlen.PerformClick()
        Assert.Equal(2, Form.LiBoChe_DateiListe.CheckedItems.Count)
        Form.Bu_AlleAuswaehlen.PerformClick()
        Assert.Equal(0, Form.LiBoChe_DateiListe.CheckedItems.Count)
    End Sub

    <Fact>
    Public Sub Zielordner_ZeigtDenGewaehltenOrdner()
        Form.La_Zielordner.Text = Ordner.TrimEnd(Path.DirectorySeparatorChar)
        KlickenUndAnnehmen(Form.Bu_Zielordner)

        Assert.Equal(Ordner, Form.La_Zielordner.Text)
    End Sub

    <Fact>
    Public Sub Konvertieren_SchreibtKonturWerkstueckUndBearbeitungenInDieDxf()
        ' Unchecked gives rounded pockets, whose corner arcs appear in the Tasche_Tiefe_5 sequence
        ' below.
        Form.ChBo_TaschenEckig.Checked = False
        Konvertieren("Beispiel.mpr", Beispiel())
        ' A second run over the same file overwrites it instead of appending.
        Dim Zeilen = Konvertieren("Beispiel.mpr", Beispiel())

        Assert.Equal({"  0", "SECTION", "  2", "ENTITIES"}, Zeilen.Take(4))
        Assert.Equal({"  0", "ENDSEC", "  0", "EOF"}, Zeilen.Skip(Zeilen.Length - 4))
        Assert.Equal(1, Zeilen.Count(Function(Zeile) Zeile = "SECTION"))

        Dim Alle = Entitaeten(Zeilen)
        ' Art joins the entity types of one layer in file order, so both their count and their
        ' order are checked.
        Dim Art = Function(Layer As String) String.Join(" ", Alle.Where(Function(E) E("8") = Layer).Select(Function(E) E("0")))
        Assert.Equal("LINE ARC", Art("Kontur"))
        Assert.Equal("LINE LINE LINE LINE", Art("Werkstk_19"))
        Assert.Equal("CIRCLE", Art("VBohren_Tiefe_12_5"))
        Assert.Equal("CIRCLE CIRCLE CIRCLE", Art("VBohren_Tiefe_10"))
        Assert.Equal("LINE LINE LINE LINE LINE", Art("Hori_Tasche"))
        Assert.Equal("LINE", Art("Saege"))
        Assert.Equal("ARC LINE ARC LINE ARC LINE ARC LINE CIRCLE", Art("Tasche_Tiefe_5"))
        Assert.Equal("TEXT TEXT", Art("Kommentar"))

        ' The @ values chain from the point: (0,0) to (100,0), then the quarter arc to (150,50)
        ' around (100,50), counterclockwise from 270 to 0 degrees.
        Dim Kontur = Alle.Where(Function(E) E("8") = "Kontur").ToList()
        Assert.Equal({"0", "0", "100", "0"}, {Kontur(0)("10"), Kontur(0)("20"), Kontur(0)("11"), Kontur(0)("21")})
        Assert.Equal({"100", "50", "50", "270", "0"}, {Kontur(1)("10"), Kontur(1)("20"), Kontur(1)("40"), Kontur(1)("50"), Kontur(1)("51")})

        Dim Werkstueck = Alle.First(Function(E) E("8") = "Werkstk_19")
        Assert.Equal("800", Werkstueck("11"))

        Dim Bohrung = Alle.First(Function(E) E("8") = "VBohren_Tiefe_12_5")
        Assert.Equal({"50", "50", "4.25"}, {Bohrung("10"), Bohrung("20"), Bohrung("40")})
        ' AN=3, AB=32 and MI=1 centre the row on XA=100.
        Assert.Equal({"68", "100", "132"}, Alle.Where(Function(E) E("8") = "VBohren_Tiefe_10").Select(Function(E) E("10")))
        Assert.Equal({"200", "200", "200"}, Alle.Where(Function(E) E("8") = "VBohren_Tiefe_10").Select(Function(E) E("20")))

        ' The last entity on this layer is the CIRCLE of the listed sequence.
        Dim Kreistasche = Alle.Last(Function(E) E("8") = "Tasche_Tiefe_5")
        Assert.Equal({"600", "200", "10"}, {Kreistasche("10"), Kreistasche("20"), Kreistasche("40")})

        Dim Texte = Alle.Where(Function(E) E("0") = "TEXT").Select(Function(E) E("1"))
        Assert.Equal({"Testkommentar", "<139 \Komponente\ --> wurde nicht ausgewertet"}, Texte)

        ' Under a culture with a decimal point the same file (R=50.0, DU=8.5) gives the same drawing.
        Dim Kultur = Threading.Thread.CurrentThread.CurrentCulture
        ' Zeilen was produced under the culture the class comment names, so equal output here
        ' shows that parsing does not depend on the decimal separator.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Assert.Equal(Zeilen, Konvertieren("Beispiel.mpr", Beispiel()))
        Finally
            ' The culture is restored in Finally so later tests on this thread do not run under
            ' en-US.
            Threading.Thread.CurrentThread.CurrentCulture = Kultur
        End Try
    End Sub

    <Fact>
    Public Sub Bearbeiten_SetztDieKommentareJederDateiAnDieselbeStelle()
        For Each Name In {"a.mpr", "b.mpr"}
            File.WriteAllText(Ordner & Name, String.Join(vbCrLf, {"[001", "D=""10""", "<101 \Kommentar\", "KM=""Notiz""", "!"}))
        Next
        ' Both folders are given with a trailing separator, since the files are joined onto them
        ' directly.
        Form.La_Dateipfad.Text = Ordner
        Form.La_Zielordner.Text = Ordner
        Form.LiBoChe_DateiListe.Items.Clear()
        Form.LiBoChe_DateiListe.Items.AddRange({"a.mpr", "b.mpr"})
        Form.LiBoChe_DateiListe.SetItemChecked(0, True)
        Form.LiBoChe_DateiListe.SetItemChecked(1, True)
        ' The message "2 Dateien bearbeitet." is accepted as it is shown.
        KlickenUndAnnehmen(Form.Bu_DateiErstellen)

        ' Code 20 is the Y of the single TEXT entity in each file.
        Dim Text = Function(Name As String) Entitaeten(File.ReadAllLines(Ordner & Name)).Single(Function(E) E("0") = "TEXT")("20")
        ' Equal values show that the second file does not continue from where the first left its
        ' comment.
        Assert.Equal({"-80", "-80"}, {Text("a.dxf"), Text("b.dxf")})
    End Sub

    <Fact>
    Public Sub KonturBogen_MitEndenAufGleicherHoehe_LiegtUmDenMittelpunktAufDerRichtigenSeite()
        ' Start and end level: the tie in Y is decided by X, so DS=0 from left to right bends around
        ' a centre below the chord and DS=1 back from right to left is the half circle above it.
        Dim Boegen = Entitaeten(Konvertieren("Boegen.mpr", String.Join(vbCrLf, {"[001", "L=""200""", "B=""100""", "D=""10""", "]1",
            "$E0", "KP ", "X=0", "Y=0", "$E1", "KA ", "X=100", "Y=0", "R=60", "DS=0",
            "$E2", "KA ", "X=@-100", "Y=0", "R=50", "DS=1", "<101 \Kommentar\", "!"}))) _
            .Where(Function(E) E("8") = "Kontur").ToList()
        ' DXF values use a decimal point, so they are parsed with the invariant culture and
        ' rounded to three places for comparison.
        Dim Werte = Function(E As Dictionary(Of String, String)) {"10", "20", "40", "50", "51"}.Select(
            Function(Code) Math.Round(Double.Parse(E(Code), Globalization.CultureInfo.InvariantCulture), 3))

        Assert.Equal({"ARC", "ARC"}, Boegen.Select(Function(E) E("0")))
        ' Chord (0,0) to (100,0) with R=60: half chord 50, centre offset Sqrt(3600 - 2500) =
        ' 33.166 below, angles Atan2(33.166, 50) = 33.557 and 180 - 33.557 = 146.443.
        Assert.Equal(New Double() {50, -33.166, 60, 33.557, 146.443}, Werte(Boegen(0)))
        ' Chord (100,0) back to (0,0) with R=50 equals the half chord, so the centre is its
        ' midpoint (50,0) and the arc runs from 0 to 180 degrees.
        Assert.Equal(New Double() {50, 0, 50, 0, 180}, Werte(Boegen(1)))
    End Sub

    <Fact>
    Public Sub TaschenOhneEckradius_SindVierLinienOhneBogen()
        Form.ChBo_TaschenEckig.Checked = True
        Dim Tasche = Entitaeten(Konvertieren("Tasche.mpr", String.Join(vbCrLf, {"[001", "L=""100""", "D=""10""", "<112 \Tasche\",
            "XA=""50""", "YA=""30""", "LA=""40""", "BR=""20""", "RD=""5""", "TI=""8""", "!"}))) _
            .Where(Function(E) E("8") = "Tasche_Tiefe_8").ToList()
        ' The box is reset so later tests on the shared form get rounded pockets again.
        Form.ChBo_TaschenEckig.Checked = False

        ' Even with RD=5 the pocket gives no ARC entities while the box is checked.
        Assert.Equal({"LINE", "LINE", "LINE", "LINE"}, Tasche.Select(Function(E) E("0")))
        ' The corners (70,40), (30,40), (30,20) and (70,20), each side ending where the next begins.
        Assert.Equal({"70", "40", "30", "40"}, {Tasche(0)("10"), Tasche(0)("20"), Tasche(0)("11"), Tasche(0)("21")})
        For s = 0 To 3
            ' Mod 4 wraps the last side back to the first, so the four sides must form a closed
            ' loop.
            Assert.Equal(Tasche(s)("11"), Tasche((s + 1) Mod 4)("10"))
            Assert.Equal(Tasche(s)("21"), Tasche((s + 1) Mod 4)("20"))
        Next
    End Sub

    <Fact>
    Public Sub Bohrreihe_ZaehltNachLaenge_UndFolgtDemRichtungsvektor()
        ' LA=64 with AB=32 gives Int(64 / 32) + 1 = 3 holes; XR=0, YR=1 points along +Y; without
        ' MI=1 the row starts on XA/YA.
        Dim Reihe = Entitaeten(Konvertieren("Reihe.mpr", String.Join(vbCrLf, {"[001", "D=""10""", "<102 \BohrVert\",
            "XA=""10""", "YA=""10""", "DU=""8""", "LA=""64""", "AB=""32""", "XR=""0""", "YR=""1""", "TI=""3""", "!"}))) _
            .Where(Function(E) E("8") = "VBohren_Tiefe_3").ToList()

        Assert.Equal({"10", "42", "74"}, Reihe.Select(Function(E) E("20")))
        ' XR=0 keeps X at XA, while Y steps by AB: 10, 10 + 32 = 42, 10 + 64 = 74.
        Assert.Equal({"10", "10", "10"}, Reihe.Select(Function(E) E("10")))
    End Sub
End Class
