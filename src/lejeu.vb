Imports System.IO
Imports System.Reflection
Imports Microsoft.WindowsCE.Forms

Public Class lejeu

    Protected WithEvents FenetreJeu1 As FenetreJeu

    'Used to store time (in ticks) of the last frame's update
    Protected m_lTicks As Long
    'Used to store time (in ticks) total time for current lap
    Protected m_lTotalTime As Long

    'An instance of the Sprite class for the arrow.
    Protected Sprite_Raz As New Sprite_Sid
    Protected Sprite_Fin As New Sprite_Sid

    Protected sprite_regles As New Sprite_Sid
    Protected sprite_about As New Sprite_Sid
    Protected sprite_oui As New Sprite_Sid
    Protected sprite_non As New Sprite_Sid
    Protected sprite_ok As New Sprite_Sid
    Protected sprite_question As New Sprite_Sid

    Protected Sprite_2CV As New Sprite_Sid
    Protected Sprite_feux As New Sprite_Sid
    Protected sprite_gagne As New Sprite_Sid


    Protected pion As New Sprite_Sid
    Protected Bitmap_2CV As Bitmap

    Public Sprite_tableau As New Sprite_Sid With {.IsActive = False}

    'A new SpriteText for the event time.
    Protected Sprite_AfficheNiveau As New SpriteText
    Protected Sprite_Mouvement As New SpriteText
    Protected Sprite_Chronometre As New SpriteText
    Protected sprite_PasseNiveau As New SpriteText
    Protected sprite_Score As New SpriteText
    Protected sprite_Nom As New SpriteText

    ' constance du jeu
    Private Const TYPE_VOITURE = 2
    Private Const TYPE_CAMION = 2

    Private Const X_scores = 10
    Private Const Y_scores = 4

    Private Const X_level = 230
    Private Const Y_level = 160

    Private Const X_time = 20
    Private Const Y_time = 44

    Private Const X_case = 0
    Private Const y_case = 0

    Private Const X_Debut_Tableau = 0
    Private Const X_Fin_Tableau = 480
    Private Const Y_Debut_Tableau = 0
    Private Const Y_Fin_Tableau = 480

    ''' <summary>
    ''' Size of one grid cell in pixels. The 480 pixel board is six cells wide and six high.
    ''' </summary>
    Private Const delta = 80

    Private Const Appro = 10

    Private Const VOITURE_NORMALE As Integer = 0
    Private Const VOITURE_BLEU As Integer = 2
    Private Const VOITURE_ROUGE As Integer = 1
    Private Const VOITURE_BLEUV As Integer = 3
    Private Const CAMIONV As Integer = 4
    Private Const CAMIONH As Integer = 5

    ' constantes d'affichage des checkpoints 
    Public Const DUREE As Integer = 180000

    Public Const XCOMMAND = 510
    Public Const YCOMMAND = 405

    Public Const XYESNO = 76
    Public Const YYESNO = 60
    Public Const XCHRONO = 686
    Public Const YCHRONO = 4
    Public Const XSCORE = 656
    Public Const YSCORE = 286
    Public Const XNIVEAU = 696
    Public Const YNIVEAU = 96
    Public Const XMVT = 754
    Public Const YMVT = 49
    Public Const XFEU = 220
    Public Const YFEU = 180

    ' position de l'ecran demmande pour charger une partie
    Public Const Xreprendre = 76
    Public Const Yreprendre = 60
    Public Const Xnew = 76
    Public Const Ynew = 10
    Public Const Xnom = 525
    Public Const Ynom = 70
    Public Const XSAISIE = 200
    Public Const YSAISIE = 200


    ' variables / collections
    Public Max_Niveau As Integer = 0
    ''' <summary>
    ''' Slot 0 is never filled; levels start at index 1.
    ''' </summary>
    Public niveaux(60) As niveau
    Public NiveauxEnCours As Integer = 0
    Public Shared TableauScore As Scores
    Dim tient As Boolean = False


    'variables à verifier
    Private Total_Mvt As Integer = 0
    Private Score As Integer = 0


    Private x As Integer
    Private y As Integer = 0
    Private DeltaX As Integer
    Private DeltaY As Integer
    Private mScale As Integer = 1

    Private x_pos As Integer = 0
    Private y_pos As Integer = Y_level
    Private dx As Integer = 0
    Public temps As Integer
    Public ModeJeu As Boolean
    Public ModeYesNo As Boolean = False
    Public ModeRegles As Boolean = False
    Public ModeReprise As Boolean = False
    Public flag As Boolean = False
    Public lavoiture As Integer
    Public ModeNiveau As Integer
    Public FeuxEtat As Integer

    Public Soncloche As String
    Public SonFin As String

    ' ecrans de saisie du nomm ou de chargemente de la partie
    Public Shared InitialOrientation As Microsoft.WindowsCE.Forms.ScreenOrientation
    Public ScreenHauteur As Integer
    Public ScreenLargeur As Integer

    Public NomDuJoueur As Label
    Public NomDuJoueurSaisie As TextBox
    Public JoueurEnCours As String = "...."


    Public Shared Sub Main(ByVal args() As String)
        If args.Length > 0 AndAlso args(0) = "scores" Then
            Application.Run(New AfficheScore())
            Return
        End If
        Application.Run(lejeu)
    End Sub

#Region " Methodes de gestion de jeu "

    ''' <summary>
    ''' Records are split on "!". Deco(0) is the header, Deco(1) is the player record
    ''' (name;level;score), and Deco(2) onward are the levels in order. Any Parse failure throws up
    ''' to Charge_Scores, which then reports False, and the form treats that as a first launch.
    ''' </summary>
    Private Sub DecodeScore(ByVal s As String)

        ' on doit avoir ce format
        ' "Dernier Niveau Joueur:;<nom>;0;0!Niveau 1;<nom>;56;1 528;10!Niveau 2;<nom>;71;2 528;10!"

        TableauScore.Reset()

        Dim Deco() As String
        Dim Deco2() As String

        'd'abord on découpe au niveau des champs
        Deco = s.Split("!"c)

        ' on nettoie le premier
        Dim s_nom_joueur As String
        s_nom_joueur = Deco(1)
        Deco2 = s_nom_joueur.Split(";"c)
        JoueurEnCours = Deco2(1)
        ' The file stores the last level won, so play resumes at the one after it.
        NiveauxEnCours = Integer.Parse(Deco2(2)) + 1
        Score = Integer.Parse(Deco2(3))

        Dim i As Integer
        Dim x As ScoreNiveau
        ' The loop stops at Length - 2 because the last piece, after the final "!", is the "Fin du
        ' fichier" trailer. Deco(2) holds level 1.
        For i = 2 To Deco.Length - 2
            ' on traite chaque ligne
            'Niveau 1;<nom>;56;1
            Dim s1 As String = Deco(i)
            Deco2 = s1.Split(";"c)
            ' maintenant on a un tableau de ligne
            ' fichier des scores
            x = New ScoreNiveau(i - 1, Deco2(1), Integer.Parse(Deco2(2)), Long.Parse(Deco2(3)), Deco2(3))
            TableauScore.AjouteScore(x)
        Next

    End Sub

#End Region

#Region " Methodes de gestion de jeu "

    Private Function CreerScore() As Boolean
        ' creer le fichier


        Dim mPath As String
        mPath = Path.GetDirectoryName(New Uri(Assembly.GetCallingAssembly().GetName().CodeBase).LocalPath)

        Dim sw As StreamWriter
        Try
            sw = New StreamWriter(Path.Combine(mPath, "Scores.txt"))
        Catch ex As Exception
            Return False
        End Try

        TableauScore.Reset()

        ' The trailing "!" closes the header record. DecodeScore expects the player record at
        ' index 1, so the header must stay a single record.
        sw.WriteLine("Fichier Scores Valdalia (c) D PELNOLIN 2010!")
        Dim s As String
        s = "Dernier Niveau Joueur:;" + JoueurEnCours + ";0;0!"
        'Dernier Niveau ;0000;0000

        sw.WriteLine(s)

        Dim i As Integer
        Dim x As ScoreNiveau
        ' Max_Niveau comes from ChargeN, so the levels must be loaded before this runs. Slots 1 to
        ' Max_Niveau - 1 hold the loaded levels.
        For i = 1 To Max_Niveau - 1
            ' fichier des scores
            s = "niveau " + i.ToString() + ";Valdalia;" + niveaux(i).mouvements.ToString()
            ' The level records are written with Write, so they all share one line. The reader
            ' splits only on "!", so the line breaks inside fields are ignored.
            s = s & ";0!"
            sw.Write(s)

            x = New ScoreNiveau(i, "Valdalia", niveaux(i).mouvements, 150000, 0)
            TableauScore.AjouteScore(x)

        Next
        sw.WriteLine("Fin du fichier")

        NiveauxEnCours = 0

        sw.Close()
        Return True

    End Function

    Private Sub EnregistreFichierScore()
        ' ecrire le fichier
        Dim mPath As String
        Dim s1 As String
        Dim i As Integer
        Dim x As ScoreNiveau

        mPath = Path.GetDirectoryName(New Uri(Assembly.GetCallingAssembly().GetName().CodeBase).LocalPath)
        ' Any I/O error is swallowed here, and the file is then left as it was or partly written.
        Try

            Dim sw As StreamWriter
            sw = New StreamWriter(Path.Combine(mPath, "Scores.txt"))
            sw.WriteLine("Fichier Scores Valdalia (c) D PELNOLIN 2010!")

            ' The level written here is the last level won. In the score board click this runs
            ' before NiveauxEnCours is increased, so it records the level just won.
            s1 = "Dernier Niveau ;" + JoueurEnCours + ";" + NiveauxEnCours.ToString() + ";" + Score.ToString() + "!"

            'Dernier Niveau ;0000;0000
            sw.WriteLine(s1)

            ' on ne traite pas le niveau de depart car on sait la-bas que le joueur est bon ne connait pas
            For i = 1 To Max_Niveau - 1
                ' The score for level i sits in slot i - 1. gagner and the score board click use
                ' the same layout.
                x = TableauScore.n_Scores(i - 1)

                s1 = "Niveau " + i.ToString() + ";" + x.Joueur + ";" + x.N_Mvt.ToString() + ";" + x.Temps.ToString() + "!"
                sw.Write(s1)
            Next
            sw.WriteLine("Fin du fichier")

            sw.Close()
        Catch ex As Exception

        End Try


    End Sub

    Private Function ChargeN() As Boolean

        Dim fileReader As StreamReader
        Dim mPath As String
        mPath = Path.GetDirectoryName(New Uri(Assembly.GetCallingAssembly().GetName().CodeBase).LocalPath)
        ' The sound paths are set before the Try, so they exist even when the level file cannot be
        ' read.
        Soncloche = Path.Combine(mPath, "cloche.wav")
        SonFin = Path.Combine(mPath, "fin.wav")

        Dim s1 As String
        Dim deco() As String = Nothing
        Dim deco2() As String
        Dim deco3() As String

        Dim i, j As Integer
        Dim ca As cases

        Try
            fileReader = New StreamReader(Path.Combine(mPath, "niveaux.txt"))
            s1 = fileReader.ReadToEnd()
            fileReader.Close()

            ' h(0), the text before the first "!", is skipped. Each later record fills niveaux(i),
            ' so record i becomes level i and slot 0 stays empty. More than 60 records overflow
            ' niveaux, and the exception makes ChargeN return False.
            Dim h() As String = s1.Split("!"c)

            For i = 1 To h.Length - 1
                ' on traite ligne par ligne
                deco = h(i).Split(";"c)
                niveaux(i) = New niveau()
                niveaux(i).n_level = i

                deco2 = deco(0).Split(","c)
                ' The first comma value of the first field is the move target used for the +100
                ' bonus in c_est_Gagne.
                niveaux(i).mouvements = CInt(Val(deco2(0)))

                For j = 1 To deco.Length - 1
                    deco3 = deco(j).Split(","c)
                    ' Each further field needs five comma separated values; fewer raise an index
                    ' error that ends the load. Val gives 0 rather than throwing on non-numeric
                    ' text.
                    ca = New cases(Val(deco3(0)), Val(deco3(1)), Val(deco3(2)), Val(deco3(3)), Val(deco3(4)))
                    niveaux(i).AjouteCase(ca)
                Next
            Next
            ' After the loop i equals h.Length, so Max_Niveau is one more than the last level
            ' number. Any exception jumps past this line and leaves Max_Niveau at 0.
            Max_Niveau = i

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Public Function Charge_Scores() As Boolean
        Dim fileScore As StreamReader
        Dim mPath As String
        Dim s1 As String

        mPath = Path.GetDirectoryName(New Uri(Assembly.GetCallingAssembly().GetName().CodeBase).LocalPath)
        TableauScore = New Scores()

        Try
            fileScore = New StreamReader(Path.Combine(mPath, "Scores.txt"))

            s1 = fileScore.ReadToEnd()
            fileScore.Close()
            DecodeScore(s1)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Charge_Niveaux()
        ' charge les niveaux 
        If Not ChargeN() Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' This keeps the last five digits of the zero padded score. For example 42 becomes "00042",
    ''' and 123456 would show "23456".
    ''' </summary>
    Private Function AffScore(ByVal sc As Integer) As String
        Dim s As String
        s = "00000" + sc.ToString()
        Return (s.Substring(Len(s) - 5, 5))
    End Function

    ''' <summary>
    ''' X is in milliseconds and the result is "mm:ss"; hours are computed but not shown. For
    ''' example 180000 gives 18000 hundredths, 3 minutes and 0 seconds, so "03:00". 95500 gives
    ''' 9550, then 1 minute, 35 seconds, so "01:35".
    ''' </summary>
    Private Function Affichage(ByVal X As Integer) As String
        Dim s, h, m, ms As String
        ' X / 10 is a floating division, and assigning it to an Integer rounds it.
        Dim y As Integer = X / 10
        Dim z As Integer

        z = Int(y / (60 * 60 * 100))
        y = y - z * (60 * 6000)
        h = z.ToString()
        If z < 10 Then
            h = "0" + h
        End If

        z = Int(y / (60 * 100))
        y = y - z * (60 * 100)
        m = z.ToString()
        If z < 10 Then
            m = "0" + m
        End If

        z = Int(y / 100)
        y = y - z * 100
        ms = z.ToString()
        If z < 10 Then
            ms = "0" + ms
        End If

        s = y.ToString()
        If y < 10 Then
            s = "0" + s
        End If
        ' DISPLAY IT
        Return m + ":" + ms

    End Function

    Private Sub SetupGame()

        'Setup the form
        FenetreJeu1 = New FenetreJeu()
        Controls.Add(FenetreJeu1)
        With FenetreJeu1
            .Size = New Size(800, 480)
            .Left = 0
            .Top = 0

            ' le form i int contient la fenetre de jeu
            .DrawInit(Me, 0, 0)
        End With

        ' le fond est unique au debut du jeu
        Dim Bitmp As New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.fondhorizontal.png"))
        FenetreJeu1.DrawBackgroundImage(Bitmp)

        Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.Stop.png"))
        Sprite_Fin = New Sprite_Sid(Bitmap_2CV, XCOMMAND, YCOMMAND, Color.Black, True)
        FenetreJeu1.SpriteAjoute(Sprite_Fin)

        'Load the arrow bitmap
        Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.raz.png"))
        Sprite_Raz = New Sprite_Sid(Bitmap_2CV, XCOMMAND, 345, Color.Black, True)
        FenetreJeu1.SpriteAjoute(Sprite_Raz)

        Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.regles.png"))
        sprite_regles = New Sprite_Sid(Bitmap_2CV, 650, 345, Color.Black, True)
        FenetreJeu1.SpriteAjoute(sprite_regles)

        Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.about.png"))
        sprite_about = New Sprite_Sid(Bitmap_2CV, 650, YCOMMAND, Color.Black, True)
        FenetreJeu1.SpriteAjoute(sprite_about)

        ' Checkpoint
        Sprite_AfficheNiveau = New SpriteText("1", XNIVEAU, YNIVEAU)
        FenetreJeu1.SpriteTexteAjoute(Sprite_AfficheNiveau)

        Sprite_Mouvement = New SpriteText(Total_Mvt.ToString(), XMVT, YMVT)
        FenetreJeu1.SpriteTexteAjoute(Sprite_Mouvement)

        sprite_Score = New SpriteText(AffScore(Score), XSCORE, YSCORE)
        FenetreJeu1.SpriteTexteAjoute(sprite_Score)

        temps = DUREE
        Sprite_Chronometre = New SpriteText(Affichage(temps), XCHRONO, YCHRONO)
        FenetreJeu1.SpriteTexteAjoute(Sprite_Chronometre)

        ' text box pour le chargement

        'cannot convert MONOTYPE.FONT to system.font because it is ambigu
        Dim laFont As New Font(FontFamily.GenericSansSerif, 18, FontStyle.Bold)
        sprite_PasseNiveau = New SpriteText("LEVEL 1", XFEU, 1, laFont)
        ' on offre de reparer les erreurs
        gagne.Enabled = False


    End Sub

    Private Function CreerSpriteCase(ByVal c As cases) As Sprite_Sid
        Select Case c.Images
            Case VOITURE_NORMALE
                Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.2cvnormal.png"))
            Case VOITURE_ROUGE
                Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.2cvrouge.png"))
            Case VOITURE_BLEUV
                Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.2cvbleuV.png"))
            Case VOITURE_BLEU
                Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.2cvbleu.png"))
            Case CAMIONV
                Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.CamionV.png"))
            Case CAMIONH
                Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.camionBleuh.png"))
        End Select
        Return New Sprite_Sid(Bitmap_2CV, c.X, c.Y, Color.Black, False)
    End Function

    Private Sub PasseAuNiveau(ByVal I As Integer)

        ' efface les sprites 
        Dim I2 As Integer
        Dim s As Sprite_Sid

        If I >= 2 Then
            For I2 = FenetreJeu1.FenetreJeu_Sprites.Count - 1 To 3 Step -1
                s = CType(FenetreJeu1.FenetreJeu_Sprites(I2), Sprite_Sid)
                If Not s.Gadget Then
                    FenetreJeu1.FenetreJeu_Sprites.Remove(s)
                    s = Nothing
                End If
            Next
        End If

        ' creer les sprites

        Dim laCase As cases

        For Each laCase In niveaux(I).n_Cases
            ' pour tous les niveaux supplémentaires
            Dim newsprite As Sprite_Sid = CreerSpriteCase(laCase)
            FenetreJeu1.SpriteAjoute(newsprite)

        Next

        Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.feux.png"))
        Sprite_feux = New Sprite_Sid(Bitmap_2CV, XFEU, YFEU, Color.Black, 3)
        FenetreJeu1.SpriteAjoute(Sprite_feux)
        FeuxEtat = 3
        Sprite_feux.frame = 1
        Sprite_feux.Active()
        TimerFeux.Enabled = True

        Son.Play(Soncloche)

        sprite_gagne.sy = 0

        Total_Mvt = 0
        Sprite_Mouvement.text = Total_Mvt.ToString()

        NiveauxEnCours = I

        ' 4 is the index of the first level sprite. desactiveSprite, remiseAZero
        ' and the exit test in MouseMove all count from here.
        lavoiture = 4

    End Sub

    Private Sub PremierLancement()
        ' on va creer les fichiers de score
        CreerScore()

        Charge_Scores()

    End Sub

    Private Sub lejeu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '   Bon passer ici pour tests
        ' Détermine si jeu vient d'etre lancé et compose l'écran en fonction

        ' une partie a-t-elle deja été jouée
        Dim r As Boolean

        ' Charge_Scores creates TableauScore before it tries the file, so CreerScore can reset it
        ' even on a first launch. Charge_Niveaux must run before PremierLancement because
        ' CreerScore loops up to Max_Niveau.
        r = Charge_Scores()
        Charge_Niveaux()

        If Not r Then
            PremierLancement()

            ' The starting orientation is kept before switching to landscape (Angle90), for which
            ' the 800 by 480 layout is built.
            InitialOrientation = SystemSettings.ScreenOrientation

            ' Then set the orientation of the device to QVGA horizontal
            SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle90


            'get size screen
            ScreenLargeur = Width
            ScreenHauteur = Height

            SetupGame()

            SaisirNouveauJoueur()

            Sprite_tableau.selection = True

            ModeYesNo = False
            ModeReprise = False
            ModeJeu = False
            chrono.Enabled = False

            FenetreJeu1.StartAffichageTimer(50)

            NomDuJoueurSaisie.Focus()

            Sip.Enabled = True

        Else

            ' une partie a deja été jouée
            InitialOrientation = SystemSettings.ScreenOrientation

            ' Then set the orientation of the device to QVGA horizontal
            SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle90


            'get size screen
            ScreenLargeur = Width
            ScreenHauteur = Height

            SetupGame()

            Reprendre()

            Sprite_tableau.selection = True

            ModeYesNo = False
            ModeReprise = True
            ModeJeu = False
            chrono.Enabled = False

            FenetreJeu1.StartAffichageTimer(50)

        End If

    End Sub

#End Region

#Region " Gestion des événement "

    ''' <summary>
    ''' A piece fits when it starts at or after 0 and ends at or before 480. For example a piece 160
    ''' wide fits at x = 320 but not at 330.
    ''' </summary>
    Private Function DansTableauX(ByVal x As Integer, ByVal w As Integer) As Boolean
        Dim res As Boolean = True

        If (x < X_Debut_Tableau Or (x + w) > X_Fin_Tableau) Then
            res = False
        End If

        Return res

    End Function

    Private Function DansTableauY(ByVal y As Integer, ByVal h As Integer) As Boolean
        Dim res As Boolean = True

        If (y < Y_Debut_Tableau Or (y + h) > Y_Fin_Tableau) Then
            res = False
        End If

        Return res

    End Function

    ''' <summary>
    ''' This snaps a coordinate onto an 80 pixel grid line when it is within about 10 pixels of one,
    ''' and otherwise returns it unchanged, so a dragged piece moves freely between lines. For
    ''' example 163 gives 160, 200 stays 200, and anything below 10, including negative values,
    ''' gives 0.
    ''' </summary>
    Public Function XYcase(ByVal X As Integer) As Integer
        Dim x1 As Integer

        x1 = X

        If X < Appro Then
            x1 = X_case
        ElseIf X > 70 And X < 90 Then
            x1 = delta
        ElseIf X > 150 And X < 170 Then
            x1 = 160
        ElseIf X > 230 And X < 250 Then
            x1 = 240
        ElseIf X > 310 And X < 330 Then
            x1 = 320
        ElseIf X > 390 And X < 410 Then
            ' il faudra ajouter des verifications suivant les type de l'enfant
            x1 = 400
        End If

        Return x1

    End Function

    Private Sub desactiveSprite()
        Dim i As Integer = FenetreJeu1.FenetreJeu_Sprites.Count
        Dim s As Sprite_Sid

        For i = i - 1 To lavoiture Step -1
            s = CType(FenetreJeu1.FenetreJeu_Sprites(i), Sprite_Sid)
            s.Desactive()
            FenetreJeu1.FenetreJeu_Sprites.Remove(s)
        Next

    End Sub

    Private Sub c_est_Gagne()
        ' affiche la partie ecran de désignation, arette le jeu et compte
        Son.Play(SonFin)

        ' The level sprites are removed before gagner adds the score board on top.
        desactiveSprite()

        ' attention ici le score est lié à deux facteur : le temps mis et le nombre de mvt ...

        ' The move bonus applies when the player used no more moves than the level's target.
        If Total_Mvt <= niveaux(NiveauxEnCours).mouvements Then
            Score = Score + 100
        End If

        ' on prend acompte le temps
        Score = Score + Math.Round(temps / 10000) * 10
        sprite_Score.text = AffScore(Score)


        gagner()

        Sprite_tableau.selection = True

        ' The winning drag ends here: its release, over the score board, adds no move.
        tient = False
        ModeJeu = False
        chrono.Enabled = False

    End Sub

    Private Sub AfficheRegle()

        Dim oBitmap As New Bitmap(960, 480)
        Dim wcImage As Bitmap

        Dim imageGraphic As Graphics = Graphics.FromImage(oBitmap)
        imageGraphic.Clear(Color.White)
        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.lesregles.png"))
        imageGraphic.DrawImage(wcImage, 480, 0)

        Sprite_tableau = New Sprite_Sid(oBitmap, 0, 0, Color.Black, False)
        FenetreJeu1.SpriteAjoute(Sprite_tableau)


    End Sub

    Private Sub AfficheAbout()

        Dim oBitmap As New Bitmap(960, 480)
        Dim wcImage As Bitmap

        Dim imageGraphic As Graphics = Graphics.FromImage(oBitmap)
        imageGraphic.Clear(Color.Black)
        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.aboutecran.png"))
        imageGraphic.DrawImage(wcImage, 560, 140)

        Sprite_tableau = New Sprite_Sid(oBitmap, 0, 0, Color.Black, False)
        FenetreJeu1.SpriteAjoute(Sprite_tableau)

    End Sub

    Private Sub Reprendre()

        Dim wcImage As Bitmap
        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.reprendre.png"))
        ' creer un bitmap et tracer par dessus 
        Dim laFont As New Font(FontFamily.GenericSansSerif, 16, FontStyle.Bold)
        Dim brush As New SolidBrush(Color.White)

        Dim imageGraphic As Graphics = Graphics.FromImage(wcImage)

        imageGraphic.DrawString(NiveauxEnCours.ToString(), laFont, brush, 220, 144)

        sprite_question = New Sprite_Sid(wcImage, Xreprendre, Yreprendre, Color.Black, False)
        FenetreJeu1.SpriteAjoute(sprite_question)

        ' creer une zone de saisie du nom 
        NomDuJoueur = New Label()
        NomDuJoueur.Width = XSAISIE - 80
        NomDuJoueur.Height = 24
        NomDuJoueur.Left = XSAISIE + 16
        NomDuJoueur.Top = 120
        NomDuJoueur.Text = JoueurEnCours
        NomDuJoueur.ForeColor = Color.White
        NomDuJoueur.BackColor = Color.FromArgb(&H414141)
        FenetreJeu1.Controls.Add(NomDuJoueur)

        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.oui.png"))

        sprite_oui = New Sprite_Sid(wcImage, Xreprendre + 40, 258, Color.Black, False)
        FenetreJeu1.SpriteAjoute(sprite_oui)

        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.non.png"))

        sprite_non = New Sprite_Sid(wcImage, Xreprendre + 160, 258, Color.Black, False)
        FenetreJeu1.SpriteAjoute(sprite_non)

    End Sub

    Private Sub SaisirNouveauJoueur()

        Dim wcImage As Bitmap

        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.saisienom.png"))

        sprite_question = New Sprite_Sid(wcImage, Xnew, Ynew, Color.Black, False)
        FenetreJeu1.SpriteAjoute(sprite_question)

        ' creer une zone de saisie du nom 

        NomDuJoueurSaisie = New TextBox()
        NomDuJoueurSaisie.Width = XSAISIE - 60
        NomDuJoueurSaisie.Height = 24
        NomDuJoueurSaisie.Left = XSAISIE - 90
        NomDuJoueurSaisie.Top = 94
        NomDuJoueurSaisie.Text = ""
        NomDuJoueurSaisie.BorderStyle = System.Windows.Forms.BorderStyle.None
        NomDuJoueurSaisie.ForeColor = Color.White
        NomDuJoueurSaisie.BackColor = Color.FromArgb(&HFF414141)
        FenetreJeu1.Controls.Add(NomDuJoueurSaisie)

        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.ok.png"))
        sprite_ok = New Sprite_Sid(wcImage, XSAISIE + 96, YSAISIE - 106, Color.Black, False)
        FenetreJeu1.SpriteAjoute(sprite_ok)

    End Sub

    Private Sub AfficheYesNo()

        Dim wcImage As Bitmap
        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.quitter.png"))

        sprite_question = New Sprite_Sid(wcImage, XYESNO, YYESNO, Color.Black, False)
        FenetreJeu1.SpriteAjoute(sprite_question)

        ' creer une zone de saisie du nom 
        NomDuJoueur = New Label()
        NomDuJoueur.Width = XSAISIE - 80
        NomDuJoueur.Height = 24
        NomDuJoueur.Left = XSAISIE + 16
        NomDuJoueur.Top = 110
        NomDuJoueur.Text = JoueurEnCours
        NomDuJoueur.ForeColor = Color.White
        NomDuJoueur.BackColor = Color.FromArgb(&H414141)
        FenetreJeu1.Controls.Add(NomDuJoueur)

        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.oui.png"))
        sprite_oui = New Sprite_Sid(wcImage, Xreprendre + 40, 240, Color.Black, False)
        FenetreJeu1.SpriteAjoute(sprite_oui)

        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.non.png"))
        sprite_non = New Sprite_Sid(wcImage, Xreprendre + 174, 240, Color.Black, False)
        FenetreJeu1.SpriteAjoute(sprite_non)

    End Sub

    Private Sub sauve()
        ' The file keeps the last level won: the one on the score board when it is up (flag),
        ' else the one before the level in progress.
        If Not flag Then NiveauxEnCours = Math.Max(NiveauxEnCours - 1, 0)
        EnregistreFichierScore()
    End Sub

    Private Sub gagner()

        ' verifier si le en cours est le plus grand
        ' est dejà joué on compare mouvement, puis temps de jeu 

        Dim oBitmap As New Bitmap(960, 480)
        Dim c2CVImage As Bitmap
        Dim wcImage As Bitmap

        Dim imageGraphic As Graphics = Graphics.FromImage(oBitmap)
        imageGraphic.Clear(Color.White)

        ' creer un bitmap et tracer par dessus 
        wcImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.tableau.png"))
        imageGraphic.DrawImage(wcImage, 480, 0)

        Dim myBrush As New SolidBrush(Color.White)

        Dim laFont As New Font("tahoma", 14, FontStyle.Bold)

        Son.Play(SonFin)
        imageGraphic.DrawString(NiveauxEnCours.ToString(), laFont, myBrush, 480 + 100, 230)
        imageGraphic.DrawString(Total_Mvt.ToString(), laFont, myBrush, 860, 290)

        Dim ScoreN As ScoreNiveau = TableauScore.n_Scores(NiveauxEnCours - 1)

        Dim laFontNom As New Font("tahoma", 8, FontStyle.Bold Or FontStyle.Italic)

        imageGraphic.DrawString(ScoreN.Joueur, laFontNom, myBrush, 660, 244)

        imageGraphic.DrawString(ScoreN.Mvt.ToString(), laFont, myBrush, 720, 290)

        c2CVImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.coupe.png"))

        Dim ia As New Imaging.ImageAttributes
        'remove a showy transparent

        Dim bgcolor As Color = Color.FromArgb(0)
        ' Set the color key
        ia.SetColorKey(bgcolor, bgcolor)

        ' if new reccord

        Dim xx As Integer

        ' Either fewer moves or a lower stored remaining time is enough to show the record banner.
        If ScoreN.Mvt > Total_Mvt Or ScoreN.Temps < temps Then
            ' The cup goes beside the current move count, drawn at 860, for a record, or beside
            ' the stored count, drawn at 720, otherwise.
            xx = 805
            myBrush.Color = Color.Gray
            ' Gray is drawn first with a 2 pixel offset, then white on top, to give the text a
            ' shadow.
            imageGraphic.DrawString("BRAVO NOUVEAU RECORD", laFontNom, myBrush, 480 + 40, 110)
            myBrush.Color = Color.White
            imageGraphic.DrawString("BRAVO NOUVEAU RECORD", laFontNom, myBrush, 480 + 38, 108)
        Else
            xx = 665
            myBrush.Color = Color.Gray
            imageGraphic.DrawString("ENCORE UN EFFORT", laFontNom, myBrush, 480 + 40, 110)
            myBrush.Color = Color.White
            imageGraphic.DrawString("ENCORE UN EFFORT", laFontNom, myBrush, 480 + 38, 108)
        End If

        Sprite_tableau.Sprite_Bitmap = oBitmap

        imageGraphic.DrawImage(c2CVImage, New Rectangle(xx, 290, 28, 50), 0, 0, 28, 50, GraphicsUnit.Pixel, ia)

        ' Temps in a stored score is the time remaining when that level was won, set in the score
        ' board click, so DUREE - Temps is its elapsed time.
        imageGraphic.DrawString(Affichage(DUREE - ScoreN.Temps), laFont, myBrush, 480 + 180, 360)
        imageGraphic.DrawString(Affichage(DUREE - temps), laFont, myBrush, 480 + 340, 360)
        imageGraphic.Dispose()
        myBrush.Dispose()
        laFont.Dispose()
        laFontNom.Dispose()

        Sprite_tableau = New Sprite_Sid(oBitmap, 0, 0, bgcolor, False)
        FenetreJeu1.SpriteAjoute(Sprite_tableau)

        ' The score board click reads the player name back from this label before removing it.
        NomDuJoueur = New Label()
        NomDuJoueur.Width = XSAISIE - 80
        NomDuJoueur.Height = 24
        NomDuJoueur.Left = XSAISIE + 120
        NomDuJoueur.Top = 245
        NomDuJoueur.Text = JoueurEnCours
        NomDuJoueur.ForeColor = Color.White
        NomDuJoueur.BackColor = Color.FromArgb(&H414141)
        FenetreJeu1.Controls.Add(NomDuJoueur)

    End Sub


    Private Sub FenetreJeu1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FenetreJeu1.MouseMove
        If tient Then

            If pion.direction Then

                ' verifie si le mouvement est possible sachant la direction
                ' si voiture horizonale
                ' verifier si y a un obstacle
                ' puis verifier si on a pas atteind une frontiere
                Dim xx As Integer

                xx = XYcase(e.X + DeltaX)

                ' verifie en amont les obstacles
                If DansTableauX(xx, pion.width) Then

                    If CaseLibreHorizontale(pion, xx) Then
                        pion.X = xx
                    End If
                Else ' ainsi on permet de sortir le pion
                    ' Only the sprite at index lavoiture may move past the board edge, because
                    ' that is how it leaves the grid. This relies on the four command sprites from
                    ' SetupGame occupying indices 0 to 3, so index 4 is the first case listed in
                    ' the level record.
                    If CaseLibreHorizontale(pion, xx) And pion.Equals(FenetreJeu1.FenetreJeu_Sprites(lavoiture)) Then
                        pion.X = xx
                    End If
                    ' This tests X after the move above. The game is won once the car's left edge
                    ' is past 500, which is beyond the 480 pixel board.
                    If pion.Equals(FenetreJeu1.FenetreJeu_Sprites(lavoiture)) And pion.X > 500 Then
                        c_est_Gagne()
                    End If
                End If
            Else ' la voiture est verticale
                Dim yy As Integer
                yy = XYcase(e.Y + DeltaY)
                If DansTableauY(yy, pion.height) Then
                    If CaseLibreVerticale(pion, yy) Then
                        pion.Y = yy
                    End If
                End If
            End If
        End If

    End Sub

    Public Function CaseLibreHorizontale(ByVal TestSprite As Sprite_Sid, ByVal xx As Integer) As Boolean
        Dim r As Boolean = True
        Dim w, x2 As Integer

        ' cela veut aussi dire que le pion est soit sur la bonne provenance

        If xx > TestSprite.X Then
            w = xx - TestSprite.X + TestSprite.width
            x2 = TestSprite.X
        Else
            w = TestSprite.X - xx + TestSprite.width
            x2 = xx
        End If

        'create a rectangle representing the test area
        Dim r2 As New Rectangle(x2, TestSprite.Y, w, TestSprite.height)

        'assuming the collision didn't occur, loop through active sprites
        Dim item As Sprite_Sid
        For Each item In FenetreJeu1.FenetreJeu_Sprites
            'If the loop is checking the TestSprite against itself, continue
            If item Is TestSprite Then Continue For
            If Not item.IsActive Then Continue For
            'create rectangle of the active sprite and check for intersection
            Dim r1 As New Rectangle(item.X, item.Y, item.width, item.height)
            'get the intersection
            Dim r3 As Rectangle = Rectangle.Intersect(r1, r2)
            ' Both sides must be positive, so pieces whose edges only touch do not block each
            ' other.
            If r3.Width > 0 And r3.Height > 0 Then
                r = False
            End If
        Next
        Return r

    End Function

    Public Function CaseLibreVerticale(ByVal TestSprite As Sprite_Sid, ByVal yy As Integer) As Boolean
        Dim r As Boolean = True
        Dim w, y2 As Integer

        ' cela veut aussi dire que le pion est soit sur la bonne provenance

        If yy > TestSprite.Y Then
            w = yy - TestSprite.Y + TestSprite.height
            y2 = TestSprite.Y
        Else
            w = TestSprite.Y - yy + TestSprite.height
            y2 = yy
        End If

        'create a rectangle representing the test area
        Dim r2 As New Rectangle(TestSprite.X, y2, TestSprite.width, w)

        'assuming the collision didn't occur, loop through active sprites
        Dim item As Sprite_Sid
        For Each item In FenetreJeu1.FenetreJeu_Sprites
            'If the loop is checking the TestSprite against itself, continue
            If item Is TestSprite Then Continue For
            If Not item.IsActive Then Continue For
            'create rectangle of the active sprite and check for intersection
            Dim r1 As New Rectangle(item.X, item.Y, item.width, item.height)
            'get the intersection
            Dim r3 As Rectangle = Rectangle.Intersect(r1, r2)
            If r3.Width > 0 And r3.Height > 0 Then
                r = False
            End If
        Next
        Return r

    End Function

    Private Sub FenetreJeu1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FenetreJeu1.MouseUp

        If tient Then
            ' Each grab and release counts as one move, even when the piece ends where it started.
            Total_Mvt = Total_Mvt + 1
            Sprite_Mouvement.text = Total_Mvt.ToString()
            pion.selection = False
            pion = Nothing
            tient = False
        Else
            ' si ce n'etait pâs un pion on regarde si le click est le raz dans la zone de jeu
            If Sprite_Raz.Equals(pion) Then
                pion.X = pion.X - 4
                pion.Y = pion.Y - 2
                pion = Nothing
            End If

        End If

    End Sub

    Private Sub remiseAZero()

        Dim laCase As cases
        Dim i As Integer = lavoiture
        Dim newsprite As Sprite_Sid
        For Each laCase In niveaux(NiveauxEnCours).n_Cases

            ' This relies on the sprites from index lavoiture onward being in the same order as
            ' n_Cases, which is the order PasseAuNiveau adds them in.
            newsprite = CType(FenetreJeu1.FenetreJeu_Sprites(i), Sprite_Sid)
            ' on affecte las in de la case à se dernière
            newsprite.X = laCase.X
            newsprite.Y = laCase.Y
            i = i + 1

        Next

        ' reset counter

        temps = DUREE
        Total_Mvt = 0
        Sprite_Mouvement.text = "0"
        Sprite_Chronometre.text = Affichage(temps)

        ' A reset restarts the clock at once, without the traffic light countdown.
        chrono.Enabled = True

    End Sub

    Private Sub FenetreJeu1_SpriteCollisionMouse(ByVal sprSprite As Sprite_Sid, ByVal x As Integer, ByVal y As Integer) Handles FenetreJeu1.SpriteCollisionMouse

        ' cloture l'application sauf...
        If Sprite_Fin.Equals(sprSprite) Then

            Sprite_Fin.selection = True

            ' If a Sprite_tableau overlay is still up, it is removed. For the score board (not the
            ' rules or about overlay) the name is taken from its label, and flag then tells the
            ' "non" answer to move on to the next level, since the score board click that
            ' normally does that was bypassed.
            If Sprite_tableau.IsActive Then

                If Not ModeRegles Then JoueurEnCours = NomDuJoueur.Text
                FenetreJeu1.Controls.Remove(NomDuJoueur)

                ' alors qu'il etait en train de faire une partie
                Sprite_tableau.Desactive()
                FenetreJeu1.FenetreJeu_Sprites.Remove(Sprite_tableau)
                flag = Not ModeRegles

            End If

            If ModeReprise Then
                ' il doit retirer deux sprite du conteneur mais eviter seulement s'il a sauvegardé
                '  alors que c etait l ‘ecran de reprise
                FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_oui)
                FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_non)
                FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_question)

            End If

            ' Stopping the light timer here keeps its last tick from switching ModeJeu back on
            ' while the quit question is showing.
            If TimerFeux.Enabled Then
                FenetreJeu1.FenetreJeu_Sprites.Remove(Sprite_feux)
                TimerFeux.Enabled = False
            End If


            ' affichage du yes no
            ' si nous avons appuye sur reprendre
            AfficheYesNo()

            Sprite_tableau.selection = True

            ModeYesNo = True
            ModeJeu = False
            chrono.Enabled = False

        ElseIf Sprite_Raz.Equals(sprSprite) And ModeJeu Then
            ' remises a zéro de la voiture...
            remiseAZero()
            ' The Raz sprite is shifted to look pressed. It is parked in pion with tient False, so
            ' MouseUp knows to shift it back.
            sprSprite.X = sprSprite.X + 4
            sprSprite.Y = sprSprite.Y + 2

            pion = sprSprite
            tient = False

            ' quitter le jeu (sauvegarder,..? )
        ElseIf sprite_regles.Equals(sprSprite) And ModeJeu Then
            ' afficher ecran des regles
            AfficheRegle()

            Sprite_tableau.selection = True
            ModeRegles = True

            ModeJeu = False
            chrono.Enabled = False

        ElseIf sprite_about.Equals(sprSprite) And ModeJeu Then
            ' afficher ecran a propos
            AfficheAbout()

            Sprite_tableau.selection = True
            ModeRegles = True

            ModeJeu = False
            chrono.Enabled = False

        ElseIf Sprite_tableau.Equals(sprSprite) And Not ModeJeu And Not ModeRegles Then
            'alimenter le tableau des score 
            ' sauvegarde dans le fichier de sauvegarde en cours 
            ' on doit normalement être sur un score
            JoueurEnCours = NomDuJoueur.Text
            FenetreJeu1.Controls.Remove(NomDuJoueur)

            Dim scoreN As New ScoreNiveau()
            scoreN.Joueur = JoueurEnCours
            scoreN.Deja = True
            scoreN.N_Mvt = Total_Mvt
            scoreN.N_niveau = NiveauxEnCours
            scoreN.Temps = temps
            ' Only a record, as gagner judged it, replaces the stored best.
            Dim ancien As ScoreNiveau = TableauScore.n_Scores(NiveauxEnCours - 1)
            If ancien.Mvt > Total_Mvt Or ancien.Temps < temps Then TableauScore.n_Scores(NiveauxEnCours - 1) = scoreN
            EnregistreFichierScore()

            ' reset counter
            temps = DUREE
            Sprite_Chronometre.text = Affichage(temps)

            Sprite_tableau.Desactive()
            FenetreJeu1.FenetreJeu_Sprites.Remove(Sprite_tableau)
            NiveauxEnCours = NiveauxEnCours + 1
            Sprite_AfficheNiveau.text = NiveauxEnCours.ToString()
            PasseAuNiveau(NiveauxEnCours)
            ModeJeu = False
            tient = False

        ElseIf Sprite_tableau.Equals(sprSprite) And Not ModeJeu And ModeRegles Then
            ' On vient de visualiser les règles du jeu
            ' a partir de là on ne peut que retirer le tableau
            Sprite_tableau.Desactive()
            FenetreJeu1.FenetreJeu_Sprites.Remove(Sprite_tableau)
            ModeJeu = True
            chrono.Enabled = True
            tient = False
            ModeRegles = False

        ElseIf sprite_oui.Equals(sprSprite) And ModeYesNo Then
            'on quitte le jeu et cela sur la base de l’écran du sauvegarde

            'set orientation, écran sauvegarde 
            SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0

            sauve()
            Me.Close()
        ElseIf sprite_non.Equals(sprSprite) And ModeYesNo Then
            ' il doit retirer deux sprite du conteneur
            FenetreJeu1.Controls.Remove(NomDuJoueur)

            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_oui)
            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_non)
            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_question)
            ModeJeu = True
            chrono.Enabled = True
            tient = False
            ModeRegles = False

            If flag Then
                ' on vient de gagner !!!
                flag = False
                NiveauxEnCours = NiveauxEnCours + 1
                Sprite_AfficheNiveau.text = NiveauxEnCours.ToString()
                PasseAuNiveau(NiveauxEnCours)
                ModeJeu = False
                tient = False

            End If

            Exit Sub
        ElseIf sprite_oui.Equals(sprSprite) And ModeReprise Then

            ModeReprise = False
            FenetreJeu1.Controls.Remove(NomDuJoueur)

            Dim laFontNom As New Font(FontFamily.GenericSansSerif, 8, FontStyle.Bold)
            sprite_Nom = New SpriteText(JoueurEnCours, Xnom, Ynom, laFontNom)
            FenetreJeu1.SpriteTexteAjoute(sprite_Nom)


            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_oui)
            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_non)
            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_question)


            'passer au niveau 
            Sprite_AfficheNiveau.text = NiveauxEnCours.ToString()
            PasseAuNiveau(NiveauxEnCours)

        ElseIf sprite_non.Equals(sprSprite) And ModeReprise Then
            ' on vient de clicker non sur la reprise 
            ' il doit retirer deux sprite du conteneur
            FenetreJeu1.Controls.Remove(NomDuJoueur)

            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_oui)
            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_non)
            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_question)
            'passer a nv 1
            NiveauxEnCours = 1
            ' il faut saisir un nouveau joueur !
            ModeReprise = False
            SaisirNouveauJoueur()
            Sip.Enabled = True

        ElseIf sprite_ok.Equals(sprSprite) Then
            'Un utilisateur vient de saisir son nouveau nom
            'on se retrouve alors dans la situation normale
            ' cela se passe à partir du niveau 1

            Sip.Enabled = False

            ' Choosing a new name always starts at level 1, and the file is rewritten with the new
            ' name, no level won and no score before play begins.
            NiveauxEnCours = 0
            ModeReprise = False
            JoueurEnCours = NomDuJoueurSaisie.Text
            Score = 0
            sprite_Score.text = AffScore(Score)
            EnregistreFichierScore()
            FenetreJeu1.Controls.Remove(NomDuJoueurSaisie)
            ' on met a jour le sprite du nom 
            Dim laFontNom As New Font(FontFamily.GenericSansSerif, 8, FontStyle.Bold)
            sprite_Nom = New SpriteText(JoueurEnCours, Xnom, Ynom, laFontNom)
            FenetreJeu1.SpriteTexteAjoute(sprite_Nom)

            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_ok)
            FenetreJeu1.FenetreJeu_Sprites.Remove(sprite_question)

            PasseAuNiveau(1)
            ' le niveau doit etre le 1

        ElseIf Not tient And ModeJeu Then
            tient = True
            pion = sprSprite
            pion.selection = True
            ' x and y here are the handler's parameters, which hide the fields of the same name.
            ' DeltaX and DeltaY therefore keep the offset from the touch point to the sprite
            ' corner, and MouseMove adds it back so the piece stays under the finger at the point
            ' where it was grabbed.
            DeltaX = pion.X - x
            DeltaY = pion.Y - y

        End If

    End Sub


#End Region

#Region " Gestion des feux "

    ''' <summary>
    ''' Each tick removes one interval, in milliseconds, from the remaining time.
    ''' </summary>
    Private Sub chrono_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles chrono.Tick
        temps = temps - chrono.Interval
        Sprite_Chronometre.text = Affichage(temps)

    End Sub

    Private Sub DemarreFeux()

        Bitmap_2CV = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("valdalia.feux.png"))
        Sprite_feux = New Sprite_Sid(Bitmap_2CV, XFEU, YFEU, Color.Black, 3)
        FenetreJeu1.SpriteAjoute(Sprite_feux)
        FeuxEtat = 3
        Sprite_feux.frame = 1
        Sprite_feux.Active()
        TimerFeux.Enabled = True
        Son.Play(Soncloche)
    End Sub
    ''' <summary>
    ''' FeuxEtat starts at 3 and the timer ticks once a second. The ticks go 3, then 2, then 1, and
    ''' at 1 the lights are removed, so play starts about three seconds after the level appears,
    ''' with a bell on every tick.
    ''' </summary>
    Private Sub TimerFeux_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerFeux.Tick
        If (FeuxEtat = 1) Then
            Son.Play(Soncloche)
            FenetreJeu1.FenetreJeu_Sprites.Remove(Sprite_feux)
            TimerFeux.Enabled = False
            ' The clock is refilled before chrono starts, so every level begins with the full
            ' DUREE.
            temps = DUREE
            chrono.Enabled = True
            ModeJeu = True
        Else
            Sprite_feux.frame = Sprite_feux.frame + 1
            Son.Play(Soncloche)
            FeuxEtat = FeuxEtat - 1
        End If
    End Sub

#End Region

End Class
