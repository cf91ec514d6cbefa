Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Drives Form1 as a player does: the form is shown, keys go to its controls' KeyDown and buttons
''' are clicked, so the Handles wiring of Form1.vb runs.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' Each test builds its own form through this and disposes it with Using, so no board or text
    ''' state carries over from one test to the next.
    ''' </summary>
    Private Shared Function Starten() As Form1
        Dim F As New Form1
        F.Show()
        ' Pumps pending window messages so that Load and the first painting have run before any
        ' control is queried or focused.
        Application.DoEvents()
        Return F
    End Function

    ''' <summary>
    ''' Calls the protected OnKeyDown by reflection, which raises KeyDown and so reaches whatever
    ''' handler Form1 wires to that control; Key may include modifier bits such as Keys.Control.
    ''' </summary>
    Private Shared Sub Taste(Ctl As Control, Key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).
            Invoke(Ctl, {New KeyEventArgs(Key)})
    End Sub

    ''' <summary>Selects a level in the list and presses Enter there; returns the dealt blocks.</summary>
    Private Shared Function Austeilen(F As Form1, Index As Integer) As String()
        ' Focus is set first so the list holds focus when Enter arrives, as it would for a player;
        ' the Enter test then checks that focus moved to the board.
        F.LstStufe.Focus()
        F.LstStufe.SelectedIndex = Index
        Taste(F.LstStufe, Keys.Return)
        Return Blöcke(F)
    End Function

    Private Shared Function Blöcke(F As Form1) As String()
        ' The board text has the shape "% block block ... %", so trimming the percent signs and
        ' splitting on spaces leaves only the blocks, in board order.
        Return F.RtfSpielbrett.Text.Trim("%"c).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>The proverb as "Lösung anzeigen" shows it.</summary>
    Private Shared Function Spruch(F As Form1) As String
        F.CmdLösung.PerformClick()
        Assert.StartsWith("Der gesuchte Spruch lautet:", F.Rtf.Text)
        ' The text is the heading line followed by the proverb; splitting on CR and LF with empty
        ' entries removed makes the proverb element 1 whatever line ending the box uses.
        Return F.Rtf.Text.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)(1)
    End Function

    ''' <summary>The proverb in the order the player has to restore, cut as the level cuts it.</summary>
    Private Shared Function Silben(Text As String, Stufe As Integer) As List(Of String)
        ' Blanks are dropped and all letters lowered; only for Stufe 2 is the first letter raised
        ' again. For example, "Ab cd e" with Stufe 2 gives "Ab", "cd" and "e" padded to two.
        Dim Rest = Text.Replace(" ", "").ToLower
        If Stufe = 2 Then Rest = Rest.Substring(0, 1).ToUpper & Rest.Substring(1)
        Dim Liste As New List(Of String)
        While Rest.Length > 0
            Dim Teil = Rest.Substring(0, Math.Min(Stufe, Rest.Length))
            ' A short last piece is padded with no-break spaces (character 160), so every block
            ' keeps width Stufe and the split on ordinary spaces in Blöcke leaves it whole.
            Liste.Add(Teil.PadRight(Stufe, Chr(160)))
            Rest = Rest.Substring(Teil.Length)
        End While
        Return Liste
    End Function

    <Fact>
    Public Sub Start_ZeigtWillkommenUndStufen()
        Using F = Starten()
            Assert.Contains("EasyPuzzle 1.1", F.Rtf.Text)
            Assert.Contains("Rate aus insgesamt 232 Sprüchen.", F.Rtf.Text)
            Assert.Equal(5, F.LstStufe.Items.Count)
            Assert.StartsWith("Stufe 5 - ", F.LstStufe.Items(4).ToString)
            Assert.Equal(0, F.LstStufe.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub Töne_LiegenBeimProgramm()
        ' The sound files must sit beside the test binary, so the build has to copy them into the
        ' output folder.
        Dim Ordner = AppDomain.CurrentDomain.BaseDirectory
        For Each Datei In {"kontrollton.wav", "fehlerton.wav", "gewonnen.wav"}
            Assert.True(IO.File.Exists(IO.Path.Combine(Ordner, Datei)), Datei)
        Next
    End Sub

    <Fact>
    Public Sub Eingabetaste_TeiltBlöckeDerStufeAus()
        Using F = Starten()
            Austeilen(F, 2)
            Assert.Matches("^% ([^ ]{4} )+%$", F.RtfSpielbrett.Text)
            Assert.True(F.RtfSpielbrett.Focused)
            ' Position 2 is the first character of the first block, just after "% ".
            Assert.Equal(2, F.RtfSpielbrett.SelectionStart)
        End Using
    End Sub

    <Fact>
    Public Sub Pfeiltasten_GehenVonBlockZuBlock()
        Using F = Starten()
            Dim Anzahl = Austeilen(F, 1).Length
            Dim Brett = F.RtfSpielbrett
            Taste(Brett, Keys.Left)
            Assert.Equal(2, Brett.SelectionStart)
            Taste(Brett, Keys.Right)
            ' At list index 1 the blocks are three wide, so one step right lands at 2 + 3 + 1 = 6.
            Assert.Equal(6, Brett.SelectionStart)
            For I = 2 To Anzahl
                Taste(Brett, Keys.Right)
            Next
            ' Right is pressed Anzahl times in all, one more than needed to reach the last block,
            ' so this also checks that the cursor stops there.
            Assert.Equal(2 + (Anzahl - 1) * 4, Brett.SelectionStart)
            Taste(Brett, Keys.Left)
            Assert.Equal(2 + (Anzahl - 2) * 4, Brett.SelectionStart)
        End Using
    End Sub

    <Fact>
    Public Sub StrgPfeiltasten_TauschenBlöcke()
        Using F = Starten()
            Dim Liste = Austeilen(F, 3)
            Dim Brett = F.RtfSpielbrett
            Dim Vorher = Brett.Text
            ' The first block has no left neighbour, so text and cursor must stay unchanged.
            Taste(Brett, Keys.Control Or Keys.Left)
            Assert.Equal(Vorher, Brett.Text)
            Assert.Equal(2, Brett.SelectionStart)

            Taste(Brett, Keys.Control Or Keys.Right)
            Assert.Equal({Liste(1), Liste(0)}, Blöcke(F).Take(2))
            ' The cursor moves with the swapped block: index 3 gives five-wide blocks, so the
            ' second block starts at 2 + 6 = 8.
            Assert.Equal(8, Brett.SelectionStart)
            Taste(Brett, Keys.Control Or Keys.Left)
            Assert.Equal(Vorher, Brett.Text)
            Assert.Equal(2, Brett.SelectionStart)

            For I = 2 To Liste.Length
                Taste(Brett, Keys.Right)
            Next
            Taste(Brett, Keys.Control Or Keys.Right)
            Assert.Equal(Vorher, Brett.Text)
            Assert.Equal(2 + (Liste.Length - 1) * 6, Brett.SelectionStart)
        End Using
    End Sub

    <Fact>
    Public Sub GeordneteBlöcke_Gewinnen()
        Using F = Starten()
            Dim Brett = F.RtfSpielbrett
            Dim Liste = Austeilen(F, 0).ToList
            Dim Text = Spruch(F)
            Dim Ziel = Silben(Text, 2)
            ' Brings each block of the proverb in turn to its place, moving it left block by block.
            Dim Pos = 0
            Dim Züge = 0
            For I = 0 To Ziel.Count - 1
                Dim J = Liste.IndexOf(Ziel(I), I)
                While Pos < J
                    Taste(Brett, Keys.Right)
                    Pos += 1
                End While
                While Pos > I
                    Taste(Brett, Keys.Control Or Keys.Left)
                    ' Reversing two elements at Pos - 1 mirrors the swap that Ctrl+Left makes on
                    ' the board.
                    Liste.Reverse(Pos - 1, 2)
                    Pos -= 1
                    ' Only swaps are counted, not plain arrow moves, and the win text has to
                    ' report exactly this count.
                    Züge += 1
                End While
            Next
            Assert.Equal("", Brett.Text)
            Assert.StartsWith("Herzlichen Glückwunsch. Du hast gewonnen.", F.Rtf.Text)
            Assert.Contains(Text, F.Rtf.Text)
            Assert.Matches("Anzahl Versuche " & Züge & "\s", F.Rtf.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Lösung_ZeigtSpruchDesSpiels()
        Using F = Starten()
            Dim Liste = Austeilen(F, 4)
            Dim Text = Spruch(F)
            Assert.True(F.Rtf.Focused)
            Assert.InRange(Text.Length, 60, 80)
            ' Sorting both sides ordinally compares them as multisets, proving the dealt blocks
            ' are exactly the proverb cut into sixes, in any shuffled order.
            Assert.Equal(Liste.OrderBy(Function(B) B, StringComparer.Ordinal),
                         Silben(Text, 6).OrderBy(Function(B) B, StringComparer.Ordinal))
        End Using
    End Sub

    <Fact>
    Public Sub Spenden_ZeigtKontoUndKopiertIban()
        Using F = Starten()
            F.CmdSpende.PerformClick()
            Assert.StartsWith("Wenn Du mir eine Spende zukommen lässt,", F.Rtf.Text)
            Assert.Contains("Iban DE00000000000000000000", F.Rtf.Text)
            Assert.Equal("DE00000000000000000000", Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub Escape_BringtWillkommenZurück()
        Using F = Starten()
            F.CmdSpende.PerformClick()
            ' Escape is expected to replace whatever Rtf shows with the welcome text; the leading
            ' blanks belong to that text's layout.
            Taste(F.Rtf, Keys.Escape)
            Assert.StartsWith("     EasyPuzzle 1.1", F.Rtf.Text)
            Assert.EndsWith("Rate aus insgesamt 232 Sprüchen.", F.Rtf.Text)
        End Using
    End Sub
End Class
