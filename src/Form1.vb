' Lets the user pick a source folder, list its top-level .mpr files in a checked list box, and
' then run each checked file through MprDatei_holen and dxf_erzeugen into a target folder. Folder
' labels are the shared state: both handlers write paths with a trailing separator, and the file
' list and the processing loop read them back. Processing is per file and in list order. Working
' list boxes and PosZeileY are reset before each file, and a progress bar advances.
Imports System.Collections.ObjectModel

Public Class Form1

    Private Sub Bu_DateiErstellen_Click(sender As System.Object, e As System.EventArgs) Handles Bu_DateiErstellen.Click
        ' This guard keeps Ordner_bearbeiten from dividing 100 by zero checked files.
        If LiBoChe_DateiListe.CheckedItems.Count > 0 Then
            Ordner_bearbeiten()
        Else
            MsgBox("Es wurde keine Datei ausgewählt...", MsgBoxStyle.Critical, "Auswahl")
        End If
        
    End Sub


    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub BuDateiOeffnen_Click_1(sender As System.Object, e As System.EventArgs) Handles BuDateiOeffnen.Click
        'Ausgewählten Ordner in Textbox eintragen
        With FolderBrowserDialog1
            .ShowNewFolderButton = False
            .Description = "Bitte Quellordner auswählen..."
            If La_Dateipfad.Text <> "" Then
                ' RootFolder is set before SelectedPath so the dialog can open at the previously
                ' chosen folder.
                .RootFolder = Environment.SpecialFolder.MyComputer
                .SelectedPath = La_Dateipfad.Text
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                La_Dateipfad.Text = .SelectedPath & IO.Path.DirectorySeparatorChar
                ' When the checkbox is ticked, the target folder follows the source, so output
                ' lands beside the input files.
                If ChBo_AuchZielordner.Checked = True Then La_Zielordner.Text = .SelectedPath & IO.Path.DirectorySeparatorChar
            End If
        End With

        'Datei-Liste erstellen
        Call DateiListeErstellen()
    End Sub

    Private Sub DateiListeErstellen()
        Dim strPaths As ReadOnlyCollection(Of String)
        Dim Dateiname As String
        ' Any error jumps to the label below. The list then stays as far as it got, and a message
        ' says so.
        On Error GoTo Fehler

        La_OrdnerWaehlen.Visible = False
        LiBoChe_DateiListe.Items.Clear()
        Dim Pfad As String = La_Dateipfad.Text
        Dim sContents() As String
        Dim s1 As String
        Dim l As Integer
        If IO.Directory.Exists(Pfad) Then
            strPaths = My.Computer.FileSystem.GetFiles(Pfad, FileIO.SearchOption.SearchTopLevelOnly, "*.mpr")
            For Each File As String In strPaths
                s1 = IO.File.ReadAllText(File, System.Text.Encoding.Default)

                ' The last piece of the split path is the bare file name, e.g. "C:\in\teil.mpr"
                ' gives "teil.mpr".
                sContents = Split(File, IO.Path.DirectorySeparatorChar)
                Dateiname = sContents(UBound(sContents))
                LiBoChe_DateiListe.Items.Add(Dateiname)
            Next

          
            ' Entries ending in ".mprx" are dropped from the list. Walking backwards means
            ' RemoveAt only shifts items that were already checked.
            For l = (LiBoChe_DateiListe.Items.Count - 1) To 0 Step -1
                If Strings.Right(LiBoChe_DateiListe.Items(l), 5) = ".mprx" Then LiBoChe_DateiListe.Items.RemoveAt(l)

            Next l
        End If

        Exit Sub
Fehler:
        MsgBox("Die Dateiliste ist unvollständig: " & Err.Description, MsgBoxStyle.Critical, "Auswahl")
    End Sub

    Private Sub Ordner_bearbeiten()
        Dim Dateiname As String
        Dim Anzahl As Integer
        Dim AnteilProz As Double = 0
        Dim ProzDiv As Double
        Anzahl = LiBoChe_DateiListe.CheckedItems.Count
        ' Anzahl is never 0 here because the click handler checks first. The step keeps its
        ' fraction: 3 files give 33.33 each and 200 give 0.5.
        ProzDiv = 100 / (Anzahl)


        For Each Dateiname In LiBoChe_DateiListe.CheckedItems

            ' Clearing these lists and resetting PosZeileY before each file keeps one file's
            ' results from carrying into the next.
            LiBo_Mpr.Items.Clear()
            LiBo_Konturen.Items.Clear()
            LiBo_Export.Items.Clear()
            LiBo_VariablenListe.Items.Clear()
            LiBo_Bearbeitung.Items.Clear()
            PosZeileY = 80

            MprDatei_holen(La_Dateipfad.Text, Dateiname)
            dxf_erzeugen(La_Zielordner.Text, Dateiname)

            '--- Fortschrittsbalken ---
            AnteilProz = AnteilProz + ProzDiv
            ' The running sum is rounded, so the last file fills the bar even where the added
            ' fractions fall just short of 100; only values up to 100 are written to the bar.
            If Math.Round(AnteilProz) <= 100 Then ProgressBar1.Value = Math.Round(AnteilProz)
            ' DoEvents lets the progress bar repaint while the loop keeps the UI thread busy.
            Application.DoEvents()
            '--------------------------

        Next Dateiname

        MsgBox(Anzahl & " Dateien bearbeitet.", MsgBoxStyle.Information, "Auswahl")
        ' The bar is reset only after the message box is closed.
        ProgressBar1.Value = 0
        Application.DoEvents()
    End Sub

    Private Sub Bu_AlleAuswaehlen_Click(sender As System.Object, e As System.EventArgs) Handles Bu_AlleAuswaehlen.Click

        If LiBoChe_DateiListe.Items.Count > 0 Then

            For s As Integer = 0 To LiBoChe_DateiListe.Items.Count - 1
                ' TeBo_CheckAll acts as a toggle. "0" checks every item and is then set to "1".
                ' Any other text unchecks every item. The text then becomes "0" only if it was
                ' "1", and "1" for anything else, so an empty box unchecks first.
                If TeBo_CheckAll.Text = "0" Then
                    LiBoChe_DateiListe.SetItemCheckState(s, CheckState.Checked)
                Else
                    LiBoChe_DateiListe.SetItemCheckState(s, CheckState.Unchecked)
                End If

            Next

            If TeBo_CheckAll.Text = "1" Then
                TeBo_CheckAll.Text = "0"
            Else
                TeBo_CheckAll.Text = "1"
            End If
        Else
            MsgBox("Keine Daten vorhanden...", MsgBoxStyle.Information, "Auswahl")
            Exit Sub

        End If
    End Sub

    Private Sub Bu_Zielordner_Click(sender As System.Object, e As System.EventArgs) Handles Bu_Zielordner.Click
        'Ausgewählten Ordner in Textbox eintragen
        With FolderBrowserDialog1
            .Description = "Bitte Zielordner auswählen..."
            If La_Zielordner.Text <> "" Then
                .RootFolder = Environment.SpecialFolder.MyComputer
                .SelectedPath = La_Zielordner.Text
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                La_Zielordner.Text = .SelectedPath & IO.Path.DirectorySeparatorChar
            End If
        End With

    End Sub
End Class
