' Runs a syllable puzzle in one Windows form. A built-in list of sayings is filtered by length for
' the chosen level, and one is picked by the clock. It is stripped of spaces, lowercased, cut into
' pieces of equal length, sorted alphabetically and shown between "%" marks on the board. The
' player moves the caret from piece to piece and swaps neighbours with the arrow keys. Each swap
' rewrites the board text, whose change handler counts attempts and checks for the solved order. A
' second text box shows the welcome, solution, win and donation texts, Snd plays short sound files
' as feedback, and the handlers share Stufe, Prompt and OffSet.
Imports System.IO
Imports System.Threading

Public Class Form1

    ''' <summary>
    ''' Set by EinlesenInsArray to a sentence giving the number of sayings, and appended to the
    ''' welcome text wherever that text is shown.
    ''' </summary>
    Dim Auswahl As String = ""
    ''' <summary>
    ''' The picked saying as lowercase pieces in their right order, joined by single spaces and
    ''' taken before the last piece is padded; the win check searches the board text for it.
    ''' </summary>
    Dim LösungswortInSilbenform As String = ""
    ''' <summary>
    ''' Sayings from O whose length falls in the range of the current level, in the same order as in
    ''' O; refilled by BlockFüllen.
    ''' </summary>
    Dim Block As New List(Of String)
    ''' <summary>
    ''' All sayings, filled once at load.
    ''' </summary>
    Dim O As New List(Of String)
    ''' <summary>
    ''' Index in the board text of the first character of the piece the caret is on; pieces start at
    ''' 2 and then every Stufe + 1 characters.
    ''' </summary>
    Dim OffSet As Integer
    Dim OriginalSpruch As String = ""
    ''' <summary>
    ''' Gate for the board's TextChanged handler: while false, text changes are neither counted nor
    ''' checked for a win.
    ''' </summary>
    Dim SpielStart As Boolean

    ''' <summary>
    ''' Both the piece length and the key to the length range in BlockFüllen; it equals the list
    ''' index plus 2, so it runs from 2 to 6.
    ''' </summary>
    Dim Stufe As Integer = 2
    Dim Tmp As String = ""
    ''' <summary>
    ''' Number of board text changes since the last deal, reported in the win text.
    ''' </summary>
    Dim Versuch As Integer = 0

    ''' <summary>
    ''' Folder of the sound files, always ending in a backslash so Snd can append a file name.
    ''' </summary>
    Dim PP As String = ""
    ''' <summary>
    ''' Scratch string reused by several methods for different texts; its content is only valid
    ''' until the next of them runs.
    ''' </summary>
    Dim Prompt As String = ""
    Const lz = " "

    ''' <summary>
    ''' Contains "(©)", which Rtf_KeyDown uses to tell whether the welcome text is showing.
    ''' </summary>
    Const Willkommen = "     EasyPuzzle 1.1 (©) M. Beispiel Köln 2019" & vbCrLf &
                       "Ein anspruchsvolles Puzzle für Jedermann. Es ist barrierefrei und optimiert" & vbCrLf &
        "für den Einsatz einer Braillezeile. Wähle in der Liste Deine Spielstufe aus," & vbCrLf &
        "drücke die Eingabetaste und ordne die Silben so, dass ein Sprichwort entsteht." & vbCrLf & vbCrLf &
    "Pfeillinks und Pfeilrechts = Bewegt den Fokus von Silbe zu Silbe" & vbCrLf &
    "Strg+Pfeillinks und Strg+Pfeilrechts = Verschiebt die Silbe um eine Stelle" & vbCrLf

    ''' <summary>
    ''' Appended to the solution and win texts to explain how to start another round.
    ''' </summary>
    Const NeuesSpiel = vbCrLf & vbCrLf &
        "Drücke die Tab-Taste, wähle Deine Spielstufe" & vbCrLf &
        "mit der Eingabetaste oder der Leertaste für ein neues Spiel!"

    ''' <summary>
    ''' Shown by CmdSpende_Click together with its own greeting.
    ''' </summary>
    Const Kontonummer = "Bankverbindung für Spenden:" & vbCrLf &
    "Inhaber Max Beispiel" & vbCrLf &
    "Postbank Köln" & vbCrLf &
    "Iban DE00000000000000000000" & vbCrLf &
    "Verwendungszweck: Spende für EasyPuzzle" & vbCrLf &
    "(Die IBAN ist bereits in der Zwischenablage verfügbar.)" & vbCrLf & vbCrLf &
    "Via Paypal an meine Mailadresse spende@beispiel.example" & vbCrLf &
    "Nutze innerhalb von Paypal den Punkt: Einem Freund etwas zukommen lassen."

    ''' <summary>
    ''' Maps a level to an inclusive range of saying lengths in characters and collects the matching
    ''' sayings into Block. Example: "Aller Anfang ist schwer" has 23 characters, so it belongs to
    ''' level 2 (1 to 23), while level 3 takes 24 to 34. A value outside 2 to 6 leaves both bounds
    ''' at 0, so Block stays empty.
    ''' </summary>
    Private Sub BlockFüllen(I As Integer)
        Dim LL1 As Integer = 0
        Dim LL2 As Integer = 0

        Select Case I
            Case 2
                LL1 = 1
                LL2 = 23
            Case 3
                LL1 = 24
                LL2 = 34
            Case 4
                LL1 = 35
                LL2 = 46
            Case 5
                LL1 = 47
                LL2 = 59
            Case 6
                LL1 = 60
                LL2 = 80
        End Select

        ' Block is cleared first so that a level change does not mix in sayings of the previous
        ' level; Prompt is overwritten later by RateStringExtrahieren.
        Block.Clear()
        Prompt = ""
        For Each zeile In O
            If zeile.Length >= LL1 And zeile.Length <= LL2 Then
                Block.Add(zeile)
                Prompt = Prompt & zeile & vbCrLf
            End If
        Next
    End Sub
    Private Sub CmdEnde_Click(sender As Object, e As EventArgs) Handles CmdEnde.Click
        Application.Exit()
    End Sub

    Private Sub CmdLösung_Click(sender As Object, e As EventArgs) Handles CmdLösung.Click
        ' Shows the saying of the current deal; the board keeps its pieces, so play can go on.
        Rtf.Text = "Der gesuchte Spruch lautet:" & vbCrLf & vbCrLf & OriginalSpruch & NeuesSpiel
        Rtf.Focus()
    End Sub

    Private Sub CmdSpende_Click(sender As Object, e As EventArgs) Handles CmdSpende.Click
        Snd("kontrollton.wav")
        ' Puts the account number that the donation text mentions on the clipboard before that
        ' text is shown.
        Clipboard.SetText("DE00000000000000000000")

        Prompt = "Wenn Du mir eine Spende zukommen lässt," & vbCrLf &
            "freue ich mich darüber. So weis ich auch, dass mein Engagement" & vbCrLf &
                 "nicht vergebens ist. :-)" & vbCrLf & vbCrLf &
                 Kontonummer
        Rtf.Text = Prompt
        Rtf.Focus()
    End Sub

    ''' <summary>
    ''' Fills O in a fixed order; Block keeps this order, and the clock-based pick in
    ''' RateStringExtrahieren indexes into it.
    ''' </summary>
    Private Sub EinlesenInsArray()
        O.Add("Abschiedsworte müssen kurz sein wie Liebeserklärungen")
        O.Add("Achte auf Deine Gedanken, sie sind der Anfang Deiner Taten")
        O.Add("Alleine gehts gut, gemeinsam gehts besser")
        O.Add("Aller Anfang ist schwer")
        O.Add("Alles Gute kommt von oben")
        O.Add("Alter schützt vor Torheit nicht")
        O.Add("An Gottes Segen ist alles gelegen")
        O.Add("Angriff ist die beste Verteidigung")
        O.Add("Arbeite nur, die Freude kommt von selbst")
        O.Add("Auch aus Steinen, die in den Weg gelegt werden, kann man Schönes Bauen")
        O.Add("Auch der schönste Traum endet mit dem Erwachen")
        O.Add("Auch die Ewigkeit besteht aus Augenblicken")
        O.Add("Auch im Orchester des Lebens dringt das Blech am Meisten durch")
        O.Add("Auge um Auge, Zahn um Zahn")
        O.Add("Aus Schaden wird man klug")
        O.Add("Bewältige eine Schwierigkeit und Du hältst hundert andere Dir fern")
        O.Add("Dafür lege ich meine Hand ins Feuer")
        O.Add("Das Denken ist zwar allen Menschen erlaubt, aber vielen bleibt es erspart")
        O.Add("Das geht mir gegen den Strich")
        O.Add("Das geht mir tierisch auf den Zeiger")
        O.Add("Das Glück Deines Lebens hängt von der Beschaffenheit Deiner Gedanken ab")
        O.Add("Das ist die Kehrseite der Medaille")
        O.Add("Das ist gründlich in die Hose gegangen")
        O.Add("Das ist wie ein Tropfen auf einen heißen Stein")
        O.Add("Das läuft ja wie geschmiert")
        O.Add("Das Schönste aber hier auf Erden ist, lieben und geliebt zu werden")
        O.Add("Der Apfel fällt nicht weit vom Stamm")
        O.Add("Der Blick über den Tellerrand zeigt Dir, was Dir sonst alles verborgen bleibt")
        O.Add("Der Computer arbeitet deshalb so schnell, weil er nicht denkt")
        O.Add("Der Freund ist ein Mensch, der alles von Dir weiß und Dich trotzdem liebt")
        O.Add("Der Herr ist mein Hirte, nichts wird mir fehlen")
        O.Add("Der Himmel hängt voller Geigen")
        O.Add("Der Klügere gibt nach")
        O.Add("Der Mensch denkt und Gott lenkt")
        O.Add("Der Notausgang ist nicht immer ein Ausweg")
        O.Add("Der Rost macht erst die Münze Wert")
        O.Add("Der schwerste Schritt, ist der über die Schwelle")
        O.Add("Der Weg ist das Ziel")
        O.Add("Des Menschen Wille ist sein Himmelreich")
        O.Add("Die Axt im Haus erspart den Zimmermann")
        O.Add("Die beste Bildung findet ein gescheiter Mensch auf Reisen")
        O.Add("Die dümmsten Bauern haben die dicksten Kartoffel")
        O.Add("Die Hoffnung stirbt als Letztes")
        O.Add("Die Liebe kennt keine Angst, wahre Liebe vertreibt die Angst")
        O.Add("Die Menschen lieben die Illusion mehr als die Wirklichkeit")
        O.Add("Die Sache hat einen Haken")
        O.Add("Dinge aufzuschieben, ist der Tod jeder Chance")
        O.Add("Du bist jemand, den man nie vergisst, weil Du was ganz besonderes bist")
        O.Add("Du bist wie ein Elefant im Porzellanladen")
        O.Add("Du gehst mir auf die Nerven")
        O.Add("Du hast aber eine lange Leitung")
        O.Add("Du kannst nicht tiefer fallen, als in die Hände Gottes")
        O.Add("Du sollst nicht denken was Du meinst, sondern sagen was Du tust")
        O.Add("Dummheit ist keine Schande, Hauptsache ist, man hält den Mund dabei")
        O.Add("Echte Freunde stehen zusammen")
        O.Add("Egal wie weit der Weg ist, man muss den ersten Schritt tun")
        O.Add("Eher geht ein Kamel durch ein Nadelör, als ein Reicher in den Himmel")
        O.Add("Eigener Herd ist Goldes Wert")
        O.Add("Eigenlob stinkt")
        O.Add("Eile mit Weile")
        O.Add("Ein Abend, an dem sich alle Anwesenden einig sind, ist ein verlorener Abend")
        O.Add("Ein fröhliches Herz macht ein fröhliches Angesicht")
        O.Add("Ein Hund bleibt auch im Sturme treu, ein Mensch nicht mal im Winde")
        O.Add("Ein Klassiker ist ein Buch, das die Leute loben; aber nicht lesen")
        O.Add("Ein reines Gewissen ist ein sanftes Ruhekissen")
        O.Add("Ein schöner Rücken kann auch entzücken")
        O.Add("Einbildung ist auch eine Bildung")
        O.Add("Eine gut gebratene Gans ist eine gute Gabe Gottes")
        O.Add("Eine gute Ausrede ist nie schlecht")
        O.Add("Eine Hand wäscht die andere")
        O.Add("eine Hand wird zusehens schöner, wenn man sie streichelt")
        O.Add("Eine Schwalbe macht noch keinen Sommer")
        O.Add("Einem geschenkten Gaul schaut man nicht ins Maul")
        O.Add("Einmal ist keinmal")
        O.Add("Ende gut alles gut")
        O.Add("Einsicht ist der erste Schritt zur Besserung")
        O.Add("Er lügt wie gedruckt")
        O.Add("Er verspricht das Blaue vom Himmel")
        O.Add("Erst besinns, dann beginns")
        O.Add("Erst die Arbeit, dann das Vergnügen")
        O.Add("Es gibt kein Genie ohne einen Schuss Verrücktheit")
        O.Add("Es gibt keine dummen Fragen, sondern nur dumme Antworten")
        O.Add("Es gibt nichts Gutes, außer man tut es")
        O.Add("Es gibt nichts Neues in der Welt, außer der Geschichte, die Du nicht kennst")
        O.Add("Es ist besser, ein Licht anzuzünden, als die Dunkelheit zu verfluchen")
        O.Add("Es ist besser, geringe Taten zu vollbringen, als große zu planen")
        O.Add("Es ist nicht alles Gold, was glänzt")
        O.Add("Es ist nicht immer ein Vergnügen, sich zu fügen")
        O.Add("Es ist noch kein Meister vom Himmel gefallen")
        O.Add("Es ist schön zu lieben und geliebt zu werden")
        O.Add("Es ist sowieso zu spät, um jung zu sterben")
        O.Add("Etwas gerne tun, macht jede Last leichter")
        O.Add("Fang nie an aufzuhören, hör nie auf anzufangen")
        O.Add("Frei ist, wer in Ketten tanzen kann")
        O.Add("Freunde erkennt man in der Not")
        O.Add("Freunde kann man sich nur machen, wenn man selber einer ist")
        O.Add("Freundlichkeit ist eine Sprache, die Taube hören und Blinde lesen können")
        O.Add("Freundschaft ist eine Seele in zwei Körpern")
        O.Add("Früh übt sich, wer ein Meister werden will")
        O.Add("Für den Optimisten ist das Leben kein Problem, sondern bereits die Lösung")
        O.Add("Geduld ist die Kunst, langsamer wütend zu werden")
        O.Add("Gegensätze ziehen sich an")
        O.Add("Geld allein macht nicht glücklich")
        O.Add("Geld macht nicht glücklich, aber es beruhigt")
        O.Add("Gesundheit schätzt man erst, wenn man krank wird")
        O.Add("Geteilte Freude ist doppelte Freude")
        O.Add("Geteiltes Leid ist halbes Leid")
        O.Add("Glück ist das Einzige, was sich verdoppelt, wenn man es teilt")
        O.Add("Glücklich ist, wer vergisst, was nicht mehr zu ändern ist")
        O.Add("Gut Ding will Weile haben")
        O.Add("Guter Anfang ist halbe Arbeit")
        O.Add("Halte Ordnung Liebe sie, sie erspart Dir Zeit und Müh")
        O.Add("Hätte Gott mich anders gewollt, so hätte er mich anders gebaut")
        O.Add("Heute ist der erste Tag vom Rest Deines Lebens")
        O.Add("Hier liegt der Hase im Pfeffer")
        O.Add("Hier liegt der Hund begraben")
        O.Add("Himmelhoch jauchzend, zu tode betrübt")
        O.Add("Ich bereue nichts im Leben, außer dem, was ich nicht getan habe")
        O.Add("Ich denke niemals an die Zukunft, sie kommt früh genug")
        O.Add("Im Alter bereut man vor allen Dingen die Sünde, die man nicht begangen hat")
        O.Add("In allen Dingen ist hoffen besser als verzweifeln")
        O.Add("In der Not, gehen die Freunde auf ein Lot")
        O.Add("In der Not frisst der Teufel Fliegen")
        O.Add("In der Ruhe liegt die Kraft")
        O.Add("Indem man über andere schlecht redet, macht man sich selber nicht besser")
        O.Add("Ist der Mai kühl und nass, füllt es dem Bauern Scheun und Fass")
        O.Add("Je stiller Du bist, desto mehr kannst Du hören")
        O.Add("Jede Minute, die Du lachst, verlängert Dein Leben um eine Stunde")
        O.Add("Jeder ist sich selbst der Nächste")
        O.Add("Jedes Ding hat zwei Seiten")
        O.Add("Jemandem auf den Zahn fühlen")
        O.Add("Jemandem den Marsch blasen")
        O.Add("Jung gefreit hat selten gereut")
        O.Add("Kein Ziel ist so hoch, dass es unwürdige Methoden rechtfertigt")
        O.Add("Klappern gehört zum Handwerk")
        O.Add("Klug wird man nur aus Erfahrung")
        O.Add("Kommt Zeit kommt Rat")
        O.Add("Körper und Seele brauchen einander wie Mann und Frau")
        O.Add("Lächeln ist das Kleingeld des Glücks")
        O.Add("Lehrjahre sind keine Herrenjahre")
        O.Add("Liebe Deinen Nächsten, wie Dich selbst")
        O.Add("Liebe geht durch den Magen")
        O.Add("Liebe ist das einzige, das sich vermehrt, wenn man es teilt")
        O.Add("Lieber arm und gesund, als reich und krank")
        O.Add("Lieber ein Ende mit Schrecken, als ein Schrecken ohne Ende")
        O.Add("Lieber einen Spatz in der Hand, als eine Taube auf dem Dach")
        O.Add("Lieber von den richtigen kritisiert; als von den falschen gelobt werden")
        O.Add("Man reist nicht, um anzukommen, sondern um zu reisen")
        O.Add("Man sieht nur mit dem Herzen gut")
        O.Add("Man sieht vor lauter Bäumen den Wald nicht mehr")
        O.Add("Man soll den Tag nicht vor dem Abend loben")
        O.Add("Menschen, die aus der Hoffnung leben, sehen weiter")
        O.Add("Mit dem, was ich habe, will ich tun, was ich kann")
        O.Add("Mit einer geballten Faust kann man keinen Händedruck wechseln")
        O.Add("Mit Geduld und Spucke fängt man eine Mucke")
        O.Add("Mit Musik geht alles besser")
        O.Add("Mitleid bekommt man geschenkt; Neid muss man sich verdienen")
        O.Add("Morgenstund hat Gold im Mund")
        O.Add("Müßiggang ist aller Laster Anfang")
        O.Add("Nur durch Schaden werden wir klug")
        O.Add("Nur wer frag wird klug")
        O.Add("Ob Du eilst oder langsam gehst, der Weg bleibt immer der gleiche")
        O.Add("Ordnung ist das halbe Leben")
        O.Add("Pedanten spalten sogar das Haar in der Suppe")
        O.Add("Quäle nie ein Tier zum Scherz, denn es fühlt wie Du den Schmerz")
        O.Add("Rede nicht um den heißen Brei herum")
        O.Add("Reden ist Silber, Schweigen ist Gold")
        O.Add("Reim Dich oder ich fress Dich")
        O.Add("Rotwein ist für alte Knaben eine von den besten Gaben")
        O.Add("Schuster, bleib bei Deinem Leisten")
        O.Add("Selbst der längste Weg beginnt mit dem ersten Schritt")
        O.Add("Selbsterkenntnis ist der erste Weg zur Besserung")
        O.Add("Selig die Armen im Geiste, denn ihrer ist das Himmelreich")
        O.Add("Selig sind die, die nicht sehen und doch glauben")
        O.Add("Sie schweben auf Wolke sieben")
        O.Add("Solange man selbst redet, erfährt man nichts")
        O.Add("Stell Dein Licht nicht unter den Scheffel")
        O.Add("Stille Wasser sind tief")
        O.Add("Träume nicht Dein Leben, sondern lebe Deinen Traum")
        O.Add("Trautes Heim, Glück allein")
        O.Add("Üb immer Treu und Redlichkeit")
        O.Add("Übermut tut selten gut")
        O.Add("Übung macht den Meister")
        O.Add("Um einen Ausweg zu finden, muss man auf dem Weg sein")
        O.Add("Undank ist der Welten Lohn")
        O.Add("Vertrauen ist gut, Kontrolle ist besser")
        O.Add("Viele Köche verderben den Brei")
        O.Add("Viele Politiker glänzen, obwohl sie keinen Schimmer haben")
        O.Add("Vieles wünscht sich der Mensch und doch bedarf er nur wenig")
        O.Add("Von der Wiege bis zur Bahre Formulare Formulare")
        O.Add("Vorsicht ist die Mutter der Porzellankiste")
        O.Add("Warum in die Ferne schweifen, wenn das Gute liegt so nah")
        O.Add("Was Du dem geringsten meiner Brüder getan, das hast Du mir getan")
        O.Add("Was Du heute kannst besorgen, das verschiebe nicht auf morgen")
        O.Add("Was Du nicht willst, was man Dir tut, das füg auch keinem anderen zu")
        O.Add("Was ich nicht weiß, macht mich nicht heiß")
        O.Add("Was ihr nicht tut mit Lust, gedeiht Euch nicht")
        O.Add("Was lange währt wird endlich gut")
        O.Add("Was rastet das rostet")
        O.Add("Was sich liebt, das neckt sich")
        O.Add("Wenn eine Idee nicht zunächst als absurd erscheint, dann taugt sie nichts")
        O.Add("Wenn einer eine Reise tut, dann kann er was erleben")
        O.Add("Wenn einer keine Angst hat, hat er keine Phantasie")
        O.Add("Wenn zwei sich streiten, freut sich der dritte")
        O.Add("Wer an der Quelle sitzt, der segnet sich")
        O.Add("Wer anderen eine Grube gräbt, fällt selbst hinein")
        O.Add("Wer den Pfennig nicht ehrt, ist des Talers nicht Wert")
        O.Add("Wer die Wahrheit sucht, muss sie auch ertragen können")
        O.Add("Wer dreimal lügt, dem glaubt man nicht und wenn er auch die Wahrheit spricht")
        O.Add("Wer einen Freund ohne Fehler sucht, bleibt ohne Freund")
        O.Add("Wer einen Tag mit einem lächeln beginnt, hat ihn bereits gewonnen")
        O.Add("Wer im Frühling nicht sät, wird im Herbst nicht ernten")
        O.Add("Wer im Glashaus sitzt, sollte sich im Dunkeln ausziehen")
        O.Add("Wer kämpft, kann verlieren und wer nicht kämpft, hat schon verloren")
        O.Add("Wer nicht kommt zur rechten Zeit, muss nehmen das, was übrig bleibt")
        O.Add("Wer niemals anfängt, wird auch nie etwas Zustande bringen")
        O.Add("Wer schweigt, kann besser hören")
        O.Add("Wer sich selbst erniedrigt, wird erhöht werden")
        O.Add("Wer von Schaffensfreude spricht, hat höchstens Mücken geboren")
        O.Add("Wer wagt gewinnt")
        O.Add("Wer zu spät kommt, sieht nach der Uhr")
        O.Add("Wes Brot ich ess, des Lied ich sing")
        O.Add("Wie gewonnen so zerronnen")
        O.Add("Wie man in den Wald hineinruft, so schallt es heraus")
        O.Add("Wir müssen den Gürtel enger schnallen")
        O.Add("Wir sitzen alle im selben Boot")
        O.Add("Wo gehobelt wird, da fallen Späne")
        O.Add("Wo meine Wiege Stand, da ist mein Heimatland")
        O.Add("Worte sagen viel, Taten sagen die Wahrheit")
        O.Add("Zeig mir Deine Freunde und ich sage Dir, wer Du bist")
        O.Add("Zu den allerschönsten Dingen zählt die Freude, Freude zu bringen")
        O.Add("Zu viele Maurer Bauen ein schiefes Haus")
        ' Built here because the count is only known once the list is filled.
        Auswahl = "Rate aus insgesamt " & O.Count.ToString & " Sprüchen."
    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PP = Application.StartupPath
        ' Snd joins PP and a file name directly, so the separator must be present.
        If Not PP.EndsWith("\") Then PP = PP & "\"
        ' When started from one particular build folder, the sound files are taken from another
        ' fixed folder instead.
        If PP = "C:\d\EasyPuzzle\bin\Debug\" Then
            PP = "c:\easypuzzle\"
        End If
        ' Must run before the welcome text is set, because Auswahl is only filled here.
        EinlesenInsArray()

        Rtf.Text = Willkommen & Auswahl

        LstStufe.Items.Add("Stufe 1 - Kurze Sprüche mit der Silbenlänge 2")
        LstStufe.Items.Add("Stufe 2 - längere Sprüche mit der Silbenlänge 3")
        LstStufe.Items.Add("Stufe 3 - normale Sprüche mit der Silbenlänge 4")
        LstStufe.Items.Add("Stufe 4 - längere Sprüche mit der Silbenlänge 5")
        LstStufe.Items.Add("Stufe 5 - lange Sprüche mit der Silbenlänge 6")

        ' Preselects level 1 (Stufe 2), so Return in the list starts a round straight away.
        LstStufe.SelectedIndex = 0
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Puts the caret at the start of the welcome text, so reading begins at its first line.
        Rtf.SelectionStart = 0
        Rtf.Focus()
    End Sub

    ''' <summary>
    ''' Reads a text file line by line and writes each line as an O.add call wrapped in double
    ''' quotes (Chr(34)), the same form as the lines in EinlesenInsArray.
    ''' </summary>
    Private Sub Konvert()
        Dim zeile As String = ""

        Dim Quelldatei As String = "C:\es\anwenderdaten\editor\sprüche.txt"
        Dim Zieldatei As String = Quelldatei & ".txt"
        Using reader As New StreamReader(Quelldatei)
            Using writer As New StreamWriter(Zieldatei)
                Do
                    zeile = reader.ReadLine
                    ' In Visual Basic, = treats Nothing like an empty string, so the loop stops at
                    ' the end of the file and also at the first empty line.
                    If zeile = Nothing Then
                        Exit Do
                    End If
                    writer.Write("O.add(" & Chr(34) & zeile & Chr(34) & ")")
                    writer.WriteLine()
                Loop
            End Using
        End Using
    End Sub

    Private Sub LstStufe_GotFocus(sender As Object, e As EventArgs) Handles LstStufe.GotFocus
        ' Keeps board changes from being counted while the level is being chosen.
        SpielStart = False
    End Sub

    Private Sub LstStufe_KeyDown(sender As Object, e As KeyEventArgs) Handles LstStufe.KeyDown
        Select Case e.KeyData
            Case Keys.Return, Keys.Space
                ' List index 0 gives Stufe 2, matching the piece length shown in the first list
                ' entry.
                Stufe = LstStufe.SelectedIndex + 2
                BlockFüllen(Stufe)
                ' RateStringExtrahieren ends by focusing the board, and the board's GotFocus
                ' handler then deals again, so the round is played on that second deal.
                RateStringExtrahieren()
            Case Keys.Escape
                Application.Exit()
        End Select
    End Sub


    ''' <summary>
    ''' Picks a saying from Block and deals it as shuffled pieces of Stufe characters. Example with
    ''' Stufe 2 and "Eile mit Weile": spaces are removed and it is lowercased to "eilemitweile", cut
    ''' into "ei le mi tw ei le", and the first letter is capitalized to "Ei le mi tw ei le". After
    ''' alphabetical sorting the board reads "% Ei ei le le mi tw %".
    ''' </summary>
    Private Sub RateStringExtrahieren()
        ' Timer gives the seconds since midnight, so tr counts hundredths of a second, and its
        ' remainder serves as the random index. Example: Timer 100.5 with 22 entries gives 10050
        ' Mod 22 = 18.
        Dim tr As Single = DateAndTime.Timer * 100
        tr = Fix(tr)
        ' Mod on a Single gives a Single, which is converted to the Integer index.
        Dim zu As Integer = tr Mod Block.Count
        If zu = -1 Then
            zu = zu + 1
        End If

        OriginalSpruch = Block(zu)
        Tmp = OriginalSpruch

        Prompt = ""
        Tmp = Tmp.Replace(lz, "")
        Tmp = Tmp.ToLower
        ' Cuts full pieces off the front; whatever is shorter than Stufe is left in Tmp and
        ' appended as the last piece.
        While Len(Tmp) >= Stufe
            Prompt = Prompt & lz & Tmp.Substring(0, Stufe)
            Tmp = Tmp.Substring(Stufe)
        End While
        Prompt = Prompt & lz & Tmp
        ' Removes the leading space and, when the length divides evenly, the trailing space left
        ' by the empty remainder.
        Prompt = Prompt.Trim
        ' Only the two-character level gets a capital first letter; higher levels stay all
        ' lowercase.
        If Stufe < 3 Then
            Prompt = Prompt.Substring(0, 1).ToUpper & Prompt.Substring(1)
        End If

        ' Stored before padding, so a short last piece appears here unpadded. Since the padded
        ' piece on the board begins with the same characters, the Contains check in the win test
        ' still matches.
        LösungswortInSilbenform = Prompt

        Teil = Prompt.Split(" ")

        ' Pads a short last piece with non-breaking spaces (Chr(160)) up to Stufe characters, so
        ' every piece has the same width and the key handler can step by Stufe + 1. Example with
        ' Stufe 3: a last piece "er" becomes "er" plus one Chr(160).
        While Len(Teil(Teil.Length - 1)) < Stufe
            Teil(Teil.Length - 1) = Teil(Teil.Length - 1) & Chr(160)

        End While
        Prompt = " "
        ' Alphabetical sorting is what scrambles the pieces; the same saying therefore always
        ' starts from the same order.
        Array.Sort(Teil)
        For Each zeile In Teil
            Prompt = Prompt & zeile.ToString & " "
        Next

        ' The "%" marks frame the pieces, so the first piece starts at index 2 and the text is n
        ' times (Stufe + 1) plus 3 characters long for n pieces.
        RtfSpielbrett.Text = "%" & Prompt & "%"
        RtfSpielbrett.Focus()
    End Sub

    ''' <summary>
    ''' The dealt pieces, in sorted order after RateStringExtrahieren.
    ''' </summary>
    Dim Teil As Array

    Private Sub Rtf_KeyDown(sender As Object, e As KeyEventArgs) Handles Rtf.KeyDown
        Select Case e.KeyData
            Case Keys.Escape
                ' The welcome text is the only text here that contains "(©)", so Escape exits from
                ' it and otherwise returns to it.
                If Rtf.Text.Contains("(©)") Then
                    Application.Exit()
                Else
                    Rtf.Text = Willkommen & Auswahl
                    Snd("kontrollton.wav")
                End If
        End Select
    End Sub

    Private Sub Rtf_LostFocus(sender As Object, e As EventArgs) Handles Rtf.LostFocus
        ' Any text shown here (solution, win, donation) is replaced by the welcome text as soon as
        ' the focus leaves.
        Rtf.Text = Willkommen & Auswahl
    End Sub


    ''' <summary>
    ''' The key handler expects the caret at the first character of a piece, and a click can move it
    ''' elsewhere, so this sounds an error tone and shows a warning.
    ''' </summary>
    Private Sub RtfSpielbrett_Click(sender As Object, e As EventArgs) Handles RtfSpielbrett.Click
        Snd("fehlerton.wav")
        MsgBox("Die Routingtasten an Deiner Braillezeile und" & vbCrLf &
               "Deine Maus kann nicht verwendet werden!")
    End Sub


    ''' <summary>
    ''' Deals a new round every time the board receives the focus, whatever control gave it up.
    ''' </summary>
    Private Sub RtfSpielbrett_GotFocus(sender As Object, e As EventArgs) Handles RtfSpielbrett.GotFocus
        SpielStart = False
        Versuch = 0
        Stufe = LstStufe.SelectedIndex + 2
        ' With nothing selected in the list, SelectedIndex is -1, which would give 1; level 2 is
        ' used instead.
        If Stufe < 2 Then Stufe = 2
        BlockFüllen(Stufe)
        RateStringExtrahieren()
        OffSet = 2
        RtfSpielbrett.SelectionStart = OffSet
        SpielStart = True
    End Sub

    Private Sub RtfSpielbrett_KeyDown(sender As Object, e As KeyEventArgs) Handles RtfSpielbrett.KeyDown
        Dim S1 As String
        Dim S2 As String

        ' Reads the caret again on each key, so the arithmetic below relies on it sitting at a
        ' piece start.
        OffSet = RtfSpielbrett.SelectionStart

        Select Case e.KeyData


            Case Keys.Left
                ' SuppressKeyPress also marks the key as handled, so the box does not move the
                ' caret itself; the caret is set at the end of this method instead.
                e.SuppressKeyPress = True


                ' Index 2 is the first piece, so there is nothing to the left.
                If OffSet = 2 Then
                    Snd("fehlerton.wav")
                    Exit Sub
                End If
                OffSet = OffSet - (Stufe + 1)
                Snd("kontrollton.wav")
            Case Keys.Right
                e.SuppressKeyPress = True


                ' Blocks only on the last piece. Example with Stufe 2 and three pieces: the text
                ' "% ab cd ef %" has 12 characters and pieces start at 2, 5 and 8. At 8, 8 + 2 + 4
                ' = 14 >= 12 blocks; at 5, 11 < 12 allows the step.
                If OffSet + Stufe + 4 >= Len(RtfSpielbrett.Text) Then
                    Snd("fehlerton.wav")
                    Exit Sub
                End If
                OffSet = OffSet + (Stufe + 1)
                Snd("kontrollton.wav")

            ' KeyData holds the modifiers, so Ctrl+Left matches here and not the plain Keys.Left
            ' case above.
            Case Keys.Control Or Keys.Left
                e.SuppressKeyPress = True


                If OffSet = 2 Then
                    Snd("fehlerton.wav")
                    Exit Sub
                End If

                ' Swaps the current piece (S1) with the one before it (S2) and rebuilds the text
                ' as the part before S2, then S1, S2, and everything after both. OffSet ends on
                ' S1's new place, so the caret follows the moved piece.
                S1 = RtfSpielbrett.Text.Substring(OffSet, Stufe)
                OffSet = OffSet - (Stufe + 1)
                S2 = RtfSpielbrett.Text.Substring(OffSet, Stufe)
                Prompt = RtfSpielbrett.Text.Substring(0, OffSet) &
                    S1 & " " &
                    S2 & " " &
                    RtfSpielbrett.Text.Substring(OffSet + Stufe + 1 + Stufe + 1)
                ' Assigning the text fires TextChanged, which counts the attempt and may end the
                ' round.
                RtfSpielbrett.Text = Prompt
                Snd("kontrollton.wav")

            Case Keys.Control Or Keys.Right
                e.SuppressKeyPress = True


                If OffSet + Stufe + 4 >= Len(RtfSpielbrett.Text) Then
                    Snd("fehlerton.wav")
                    Exit Sub
                End If

                ' Mirror of Ctrl+Left: S2 is the next piece, the part before the current piece is
                ' kept, and both are written back as S2 then S1. OffSet ends on S1's new place
                ' after the swap.
                S1 = RtfSpielbrett.Text.Substring(OffSet, Stufe)
                OffSet = OffSet + (Stufe + 1)
                S2 = RtfSpielbrett.Text.Substring(OffSet, Stufe)
                Prompt = RtfSpielbrett.Text.Substring(0, OffSet - Stufe - 1) &
                       S2 & " " &
                       S1 & " " &
                       RtfSpielbrett.Text.Substring(OffSet + Stufe + 1)
                RtfSpielbrett.Text = Prompt
                Snd("kontrollton.wav")


            Case Keys.Escape
                Application.Exit()

            Case Else
                ' Every other key is swallowed, so the board text can only change through the
                ' swaps above.
                e.SuppressKeyPress = True

        End Select

        ' Puts the caret back on the start of a piece; for swallowed keys this is simply its old
        ' place.
        RtfSpielbrett.SelectionStart = OffSet
    End Sub
    Private Sub RtfSpielbrett_TextChanged(sender As Object, e As EventArgs) Handles RtfSpielbrett.TextChanged
        ' This runs on every board text change, and counts each swap. SpielStart turns false before
        ' the board is cleared after a win, so the clearing is not counted.
        ' GotFocus turns SpielStart false before the board is dealt and true only after it, so
        ' that deal is neither counted nor taken as a win, whichever control had the focus.
        If SpielStart Then

            Versuch = Versuch + 1
            ' Contains is used because the board also holds the "%" marks, the surrounding spaces
            ' and any padding of the last piece. Example: "% Ei le mi tw ei le %" contains "Ei le
            ' mi tw ei le".
            If RtfSpielbrett.Text.Contains(LösungswortInSilbenform) Then
                SpielStart = False
                RtfSpielbrett.Text = ""
                Snd("gewonnen.wav")
                ' Versuch includes the winning swap.
                Rtf.Text = "Herzlichen Glückwunsch. Du hast gewonnen." & vbCrLf &
                           "Der gesuchte Spruch lautet:" & vbCrLf & vbCrLf &
                           OriginalSpruch &
                           vbCrLf &
                           "Anzahl Versuche " & Versuch.ToString &
                           NeuesSpiel
                Rtf.Focus()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Plays a sound from the program folder and waits until it ends, so the key handlers pause for
    ''' each tone. Any error, such as a missing file, is swallowed and the game goes on silently.
    ''' </summary>
    Private Sub Snd(Datei As String)
        Datei = PP & Datei
        Try
            My.Computer.Audio.Play(Datei, Microsoft.VisualBasic.AudioPlayMode.WaitToComplete)
            Exit Sub
        Catch
        End Try
    End Sub
End Class
