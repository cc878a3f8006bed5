Imports System.IO

''' <summary>
''' Imposes a page range of a PDF into a new InDesign document. The controls unlock in order: file,
''' source size with page range, target size, then a layout button. FindW, FindH and nbex are set in
''' ComboBox2_SelectedIndexChanged and are read by every layout button.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Dim myInDesign As Object
    Dim myTextFrame, myPDFPlacePreferences As Object
    Dim prefInDesignHori, prefInDesignVerti, prefInDesignOri, prefInDesignMargTop, prefInDesignMargBot, prefInDesignMargLef, prefInDesignMargRig As Object
    ''' <summary>
    ''' x is the A number of the source and y that of the target. nbex is the number of PDF pages
    ''' per InDesign page.
    ''' </summary>
    Dim pagedebut, pagefin, nbpage, x, y, nbex As Integer
    Dim pagepaire, pageimpaire, paysage As Boolean
    Dim myDocument As Object
    Dim myDocPreferences As Object
    Dim FpdfW As Integer
    Dim FpdfH As Integer
    ''' <summary>
    ''' Target page size in mm, after any quarter-turn swap.
    ''' </summary>
    Dim FindW As Integer
    Dim FindH As Integer


    ''' <summary>
    ''' Same starting state as majfintache leaves: only the file button is active.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'valeurs de départ pour les différents contrôles 
        NumericUpDown1.Value = 1 'page de départ = 1 
        NumericUpDown2.Value = 2 'page de fin = 2 
        TextBox4.Text = "" 'la zone d'affichage du chemin du fichier pdf est vide
        ComboBox1.SelectedIndex = 0  ' le format pdf à placer est "chosir..."
        ComboBox1.Enabled = False 'le choix du format pdf est désactivé
        ComboBox2.SelectedIndex = 0  ' le format final est "chosir..."
        ComboBox2.Enabled = False 'le choix du format final est désactivé
        NumericUpDown1.Enabled = False ' la page de départ ne peut pas être sélectionnée
        NumericUpDown2.Enabled = False ' la page de fin ne peut pas être sélectionnée
        Button2.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        Button3.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        Button4.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        Button5.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        Button6.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        Button9.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        NumericUpDown1.Enabled = False
        NumericUpDown2.Enabled = False

        On Error GoTo myErrorHandler ' en cas d'erreur

        Err.Description = "Désolé, echec de l'importation...sorry importation failed"

        Exit Sub

myErrorHandler:
        MsgBox(Err.Description) ' affichage du message d'erreur

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        On Error GoTo myErrorHandler ' en cas d'erreur

        If OpenFileDialog1.ShowDialog = DialogResult.OK Then ' click sur le bouton de sélection de fichier
            'lecture du fichier pdf
            Dim reader As StreamReader = New StreamReader(OpenFileDialog1.FileName)
            ' Opening the reader raises an exception if the chosen file cannot be read, and the
            ' handler below shows it. It is closed at once.
            reader.Close()
        End If


        ' If the dialog is cancelled, FileName still holds any earlier choice. majfintache empties
        ' it after each run, so a cancel then changes nothing.
        If OpenFileDialog1.FileName <> "" Then 'si un fichier a été sélectionné dans le dossier texte...
            TextBox1.Text = ""
            ComboBox1.Enabled = True 'alors le contrôle de choix du format pdf est activé
            NumericUpDown1.Enabled = True ' la page de départ peut être sélectionnée
            NumericUpDown2.Enabled = True ' la page de fin peut être sélectionnée
            TextBox4.Text = OpenFileDialog1.FileName ' affichage du chemin du fichier pdf
        End If

        Err.Description = "Désolé, échec de l'importation...sorry importation failed"

        Exit Sub

myErrorHandler:

        MsgBox(Err.Description) ' affichage du message d'erreur

    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' format 1 page par InDesign

        Dim i, j, k, l, m As Integer

        Dim blankPages As Object = 0 'zéro pages blanches pour ce cas
        'lecture des valeurs proposées par l'utilisateur
        pagedebut = Convert.ToInt32(NumericUpDown1.Value) ' conversion décimal->integer
        pagefin = Convert.ToInt32(NumericUpDown2.Value)
        Dim rangePages As Object = (pagefin - pagedebut + 1) ' nombre total de pages du nouveau document
        nbpage = pagefin - pagedebut + 1 'nombre de pages total

        ' Rounds nbpage up to a multiple of nbex. Only exact equality ends the loop, so the
        ' mid-point rounding of Math.Round does no harm. E.g. 5 / 2 = 2.5 rounds to 2, 4 differs
        ' from 5, and the loop goes on to 6. This needs nbex of at least 1, which the button
        ' enabling ensures.
        While (Math.Round(nbpage / nbex) * nbex <> nbpage) ' addition de pages blanches
            nbpage = nbpage + 1
            blankPages = blankPages + 1
        End While

        ' E.g. pages 1 to 10 with nbex 4 are padded to 12, which gives 3 InDesign pages.
        Dim inDesignPages As Integer = nbpage / nbex ' calcul du nombre de page InDesign


        'gestion du document InDesign cible
        myInDesign = CreateObject("InDesign.Application.CS")
        'enregistrement des préférences courantes d'évaluation des mesures 
        prefInDesignHori = myInDesign.ViewPreferences.HorizontalMeasurementUnits
        ' majfintache writes these seven saved values back. A preference changed below must be
        ' saved and restored in both places.
        prefInDesignVerti = myInDesign.ViewPreferences.VerticalMeasurementUnits
        prefInDesignOri = myInDesign.ViewPreferences.RulerOrigin
        prefInDesignMargTop = myInDesign.MarginPreferences.Top
        prefInDesignMargBot = myInDesign.MarginPreferences.Bottom
        prefInDesignMargLef = myInDesign.MarginPreferences.Left
        prefInDesignMargRig = myInDesign.MarginPreferences.Right

        'application des préférences d'évaluation des mesures 
        myInDesign.ViewPreferences.HorizontalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        ' Millimetres and a per-page ruler origin make FindW, FindH and the cell offsets land as
        ' mm positions on each page. The margins are zeroed before Documents.Add, so the new
        ' document is created with them.
        myInDesign.ViewPreferences.VerticalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.RulerOrigin = InDesign.idRulerOrigin.idPageOrigin
        myInDesign.MarginPreferences.Top = 0
        myInDesign.MarginPreferences.Bottom = 0
        myInDesign.MarginPreferences.Left = 0
        myInDesign.MarginPreferences.Right = 0
        myPDFPlacePreferences = myInDesign.PDFPlacePreferences '=drapeau... juste pour que dans la suite, InDesign comprend ce dont on parle...
        ' The full media box is placed. That is the page size the A-series grid is laid out for.
        myPDFPlacePreferences.PDFCrop = InDesign.idPDFCrop.idCropMedia ' idCropMedia défini le masque à utiliser pour le placement du pdf
        myPDFPlacePreferences.TransparentBackground = False

        'ajout d'un nouveau document InDesign
        myDocument = myInDesign.Documents.Add()

        'le document InDesign actif (dernier ajouté) est ajouté par default dans la variable myDocument...
        'comme la variable myDocument peut être modifiée par la suite, il est préférable de spécifier explicitement le document actif
        myDocument = myInDesign.ActiveDocument

        'passage par l'objet preferences du doucument (collections doubles, on note l'utilisation du s dans certains cas...)
        myDocPreferences = myDocument.DocumentPreferences
        myDocPreferences.AllowPageShuffle = True ' nouveau  /**CS2**/ permet à InDesign2 de mettre en pages les pages...
        myDocPreferences.PagesPerDocument = inDesignPages ' nombre de pages du nouveau document InDesign
        ' Read as mm because of the units set above.
        myDocPreferences.PageHeight = FindH ' hauteur en mm
        myDocPreferences.PageWidth = FindW ' longueur en mm

        ' 1,2,4,8,16,32...Puissances de 2...
        Select Case nbex
            ' j and k are the last row and last column indexes, giving (j + 1) * (k + 1) = nbex
            ' cells. Even powers give a square grid. Odd powers put twice as many cells along the
            ' longer side, e.g. nbex 8 on a landscape target gives j=1, k=3, that is 2 rows of 4.
            ' The same table recurs in Button3_Click, Button4_Click and Button5_Click.
            Case 1 ' 1
                j = 0 'verticalement
                k = 0 'horizontalement

            Case 2 ' 2  
                If FindW > FindH Then
                    j = 0
                    k = 1
                Else
                    j = 1
                    k = 0
                End If
            Case 4 ' 2 par 2
                j = 1
                k = 1

            Case 8 ' 2 X 2

                If FindW > FindH Then
                    j = 1
                    k = 3
                Else
                    j = 3
                    k = 1
                End If
            Case 16 ' 4 par 4

                j = 3
                k = 3
            Case 32 ' 4 X 4

                If FindW > FindH Then
                    j = 3
                    k = 7
                Else
                    j = 7
                    k = 3
                End If
            Case 64 ' 8 par 8

                j = 7
                k = 7
            Case 128 ' 8 X 8

                If FindW > FindH Then
                    j = 7
                    k = 15
                Else
                    j = 15
                    k = 7
                End If
            Case 256 ' 16 par 16

                j = 15
                k = 15
            Case 512 ' 16 X 16

                If FindW > FindH Then
                    j = 15
                    k = 31
                Else
                    j = 31
                    k = 15
                End If
            Case 1024 ' 32 par 32

                j = 31
                k = 31
        End Select

        ' Finally runs majfintache even when a Place call fails, so the saved InDesign preferences
        ' are put back.
        Try
            'création des pages du nouveau document
            For i = 0 To inDesignPages - 1
                ' Cells fill row by row with PDF page pagedebut + m + (k + 1) * l + nbex * i. E.g.
                ' pages 3 to 12 with nbex 4 (k=1): sheet 1 holds 3,4 / 5,6, sheet 2 holds 7,8 /
                ' 9,10, and sheet 3 holds 11,12 over an empty row.
                For l = 0 To j ' vertical
                    ' Exit For below leaves only this m loop. The rows after it start at higher
                    ' numbers, so they place nothing either.
                    For m = 0 To k ' horizontal

                        '----- détermination de la page à importer et placer -----
                        Dim nPage As Integer = ((pagedebut - 1 + (m + 1)) + (k + 1) * l + nbex * i)
                        ' (k+1) = nombre de strip par page
                        ' (k+1)*l = passage ligne par ligne

                        If nPage > pagefin Then Exit For 'ne pas dépasser la plage de pages de départ

                        'changement de la page à placer
                        myPDFPlacePreferences.PageNumber = nPage
                        'récupération de la partie j,i de page pour placement
                        Dim hDestination As Integer = (FindW / (k + 1)) * m
                        ' Both offsets are stored as whole mm, e.g. 297 / 2 = 148.5 is stored as
                        ' 148.
                        Dim vDestination As Integer = (FindH / (j + 1)) * l
                        ' tableau contenant la valeur du positionnement
                        Dim ptDestination As Array = Array.CreateInstance(GetType(Integer), 2)
                        ' le tableau contient la position haut/bas et droite/gauche
                        ptDestination.SetValue(hDestination, 0) ' x (haut-bas)
                        ' Index 0 takes the width-based offset and index 1 the height-based
                        ' offset.
                        ptDestination.SetValue(vDestination, 1) ' y (droite-gauche)

                        'placement du pdf dans une page du nouveau document
                        myDocument.Pages.item(i + 1).Place(OpenFileDialog1.FileName, ptDestination)

                    Next
                Next

            Next

        Catch myException As Exception
            ' si une erreur est interceptée...
            MsgBox("Erreur de traitement:" & vbCrLf & myException.Message)
        Finally
            'mise à jour du cache feuille d'options
            majfintache()
        End Try

        'mise à jour du cache feuille d'options
        majfintache()

    End Sub

    ''' <summary>
    ''' Repeated copies. Every cell of an InDesign page holds the same PDF page, with one InDesign
    ''' page per page in the range.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' format 1 ex même page par InDesign

        Dim i, j, k, l, m As Integer

        Dim blankPages As Object = 0 'zéro pages blanches pour ce cas
        'lecture des valeurs proposées par l'utilisateur
        pagedebut = Convert.ToInt32(NumericUpDown1.Value) ' conversion décimal->integer
        pagefin = Convert.ToInt32(NumericUpDown2.Value)
        Dim rangePages As Object = (pagefin - pagedebut + 1) ' nombre total de pages du nouveau document
        nbpage = pagefin - pagedebut + 1 'nombre de pages total

        While (Math.Round(nbpage / nbex) * nbex <> nbpage) ' addition de pages blanches
            nbpage = nbpage + 1
            blankPages = blankPages + 1
        End While

        ' rangePages is the unpadded count, so the document has exactly one page per PDF page. E.g.
        ' pages 2 to 4 with nbex 4 give three pages, each holding four copies of one page.
        Dim inDesignPages As Integer = rangePages


        'gestion du document InDesign cible
        myInDesign = CreateObject("InDesign.Application.CS")
        'enregistrement des préférences courantes d'évaluation des mesures 
        prefInDesignHori = myInDesign.ViewPreferences.HorizontalMeasurementUnits
        prefInDesignVerti = myInDesign.ViewPreferences.VerticalMeasurementUnits
        prefInDesignOri = myInDesign.ViewPreferences.RulerOrigin
        prefInDesignMargTop = myInDesign.MarginPreferences.Top
        prefInDesignMargBot = myInDesign.MarginPreferences.Bottom
        prefInDesignMargLef = myInDesign.MarginPreferences.Left
        prefInDesignMargRig = myInDesign.MarginPreferences.Right

        'application des préférences d'évaluation des mesures 
        myInDesign.ViewPreferences.HorizontalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.VerticalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.RulerOrigin = InDesign.idRulerOrigin.idPageOrigin
        myInDesign.MarginPreferences.Top = 0
        myInDesign.MarginPreferences.Bottom = 0
        myInDesign.MarginPreferences.Left = 0
        myInDesign.MarginPreferences.Right = 0
        myPDFPlacePreferences = myInDesign.PDFPlacePreferences '=drapeau... juste pour que dans la suite, InDesign comprend ce dont on parle...
        myPDFPlacePreferences.PDFCrop = InDesign.idPDFCrop.idCropMedia ' idCropMedia défini le masque à utiliser pour le placement du pdf
        myPDFPlacePreferences.TransparentBackground = False

        'ajout d'un nouveau document InDesign
        myDocument = myInDesign.Documents.Add()

        'le document InDesign actif (dernier ajouté) est ajouté par default dans la variable myDocument...
        'comme la variable myDocument peut être modifiée par la suite, il est préférable de spécifier explicitement le document actif
        myDocument = myInDesign.ActiveDocument

        'passage par l'objet preferences du doucument (collections doubles, on note l'utilisation du s dans certains cas...)
        myDocPreferences = myDocument.DocumentPreferences
        myDocPreferences.AllowPageShuffle = True ' nouveau  /**CS2**/ permet à InDesign2 de mettre en pages les pages...
        myDocPreferences.PagesPerDocument = inDesignPages ' nombre de pages du nouveau document InDesign
        myDocPreferences.PageHeight = FindH ' hauteur en mm
        myDocPreferences.PageWidth = FindW ' longueur en mm

        ' 1,2,4,8,16,32...Puissances de 2...
        Select Case nbex
            Case 1 ' 1
                j = 0 'verticalement
                k = 0 'horizontalement

            Case 2 ' 2  
                If FindW > FindH Then
                    j = 0
                    k = 1
                Else
                    j = 1
                    k = 0
                End If
            Case 4 ' 2 par 2
                j = 1
                k = 1

            Case 8 ' 2 X 2

                If FindW > FindH Then
                    j = 1
                    k = 3
                Else
                    j = 3
                    k = 1
                End If
            Case 16 ' 4 par 4

                j = 3
                k = 3
            Case 32 ' 4 X 4

                If FindW > FindH Then
                    j = 3
                    k = 7
                Else
                    j = 7
                    k = 3
                End If
            Case 64 ' 8 par 8

                j = 7
                k = 7
            Case 128 ' 8 X 8

                If FindW > FindH Then
                    j = 7
                    k = 15
                Else
                    j = 15
                    k = 7
                End If
            Case 256 ' 16 par 16

                j = 15
                k = 15
            Case 512 ' 16 X 16

                If FindW > FindH Then
                    j = 15
                    k = 31
                Else
                    j = 31
                    k = 15
                End If
            Case 1024 ' 32 par 32

                j = 31
                k = 31
        End Select

        Try
            'création des pages du nouveau document
            For i = 0 To inDesignPages - 1
                For l = 0 To j ' vertical
                    ' nPage depends only on i, so every cell of the page repeats the same PDF
                    ' page.
                    For m = 0 To k ' horizontal

                        '----- détermination de la page à importer et placer -----
                        Dim nPage As Integer = ((pagedebut - 1 + (i + 1)))

                        If nPage > pagefin Then Exit For 'ne pas dépasser la plage de pages de départ

                        'changement de la page à placer
                        myPDFPlacePreferences.PageNumber = nPage
                        'récupération de la partie j,i de page pour placement
                        Dim hDestination As Integer = (FindW / (k + 1)) * m
                        Dim vDestination As Integer = (FindH / (j + 1)) * l
                        ' tableau contenant la valeur du positionnement
                        Dim ptDestination As Array = Array.CreateInstance(GetType(Integer), 2)
                        ' le tableau contient la position haut/bas et droite/gauche
                        ptDestination.SetValue(hDestination, 0) ' x (haut-bas)
                        ptDestination.SetValue(vDestination, 1) ' y (droite-gauche)

                        'placement du pdf dans une page du nouveau document
                        myDocument.Pages.item(i + 1).Place(OpenFileDialog1.FileName, ptDestination)
                    Next
                Next

            Next

        Catch myException As Exception
            ' si une erreur est interceptée...
            MsgBox("Erreur de traitement:" & vbCrLf & myException.Message)
        Finally
            'mise à jour du cache feuille d'options
            majfintache()
        End Try

        'mise à jour du cache feuille d'options
        majfintache()

    End Sub

    ''' <summary>
    ''' nbex, FindW and FindH are worked out only when ComboBox2 changes. Resetting it here makes
    ''' the user choose the target again for the new source size.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged


        'le choix pour chacune des combobox est faite de telle façon que d'emblée à 0 on a "choisir",
        'puis A0 portrait à 1, A0 paysage à 2, A1 portrait à 3, A1 paysage à 4, etc..

        Select Case ComboBox1.SelectedIndex 'selon le choix A0 à A10 dans la combobox1

            Case 0 'choisir - choose...
                ComboBox2.Enabled = False 'le choix pour le format final est desactivé
                ComboBox2.SelectedIndex = 0

            Case Else 'A0....A10
                ComboBox2.Enabled = True 'le choix pour le format final est activé
                ComboBox2.SelectedIndex = 0

        End Select


    End Sub

    ''' <summary>
    ''' Restores the saved InDesign preferences, once a layout button has set myInDesign, and
    ''' returns the form to its starting state. The file must be chosen again before another run.
    ''' </summary>
    Private Sub majfintache()
        'remise en état initiale avant l'appui sur le bouton de transformation

        'restauration des préférences d'évaluation des mesures enregistrées
        If Not myInDesign Is Nothing Then
            myInDesign.ViewPreferences.HorizontalMeasurementUnits = prefInDesignHori
            myInDesign.ViewPreferences.VerticalMeasurementUnits = prefInDesignVerti
            myInDesign.ViewPreferences.RulerOrigin = prefInDesignOri
            myInDesign.MarginPreferences.Top = prefInDesignMargTop
            myInDesign.MarginPreferences.Bottom = prefInDesignMargBot
            myInDesign.MarginPreferences.Left = prefInDesignMargLef
            myInDesign.MarginPreferences.Right = prefInDesignMargRig
        End If


        NumericUpDown1.Text = 1
        NumericUpDown2.Text = 2
        ComboBox1.SelectedIndex = 0 ' le format pdf à placer est "choisir..."
        ComboBox2.SelectedIndex = 0 ' le format final est "choisir..."
        ' Set after the lists are reset, since their change events empty TextBox1.
        TextBox1.Text = "Importation terminée...Importation is finished"
        ComboBox1.Enabled = False 'le choix du format pdf est désactivé
        ComboBox2.Enabled = False 'le choix du format final est désactivé
        NumericUpDown1.Enabled = False ' la page de départ ne peut pas être sélectionnée
        NumericUpDown2.Enabled = False ' la page de fin ne peut pas être sélectionnée
        ' Cleared so that Button1_Click sees no earlier choice if its dialog is later cancelled.
        OpenFileDialog1.FileName = "" ' l'outil d'ouverture de fichier est vide
        Button2.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        Button3.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        Button4.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        Button5.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        Button6.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        Button9.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
        TextBox4.Text = ""

    End Sub


    ''' <summary>
    ''' Nested booklet with one fold. Each InDesign page holds two PDF pages, left at x = 0 and
    ''' right at x = FindW / 2. Consecutive InDesign pages are the front and back of one sheet. The
    ''' sheets are nested, so the outermost sheet carries the first and last pages.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' brochure imbriquées guillotine recto: 4 x 1/2 recto
        ' format 1 ex même page par InDesign
        ' 4 pages par PDF

        Dim i As Integer


        ' tableau contenant la valeur du positionnement
        Dim ptDestination4a As Array = Array.CreateInstance(GetType(Integer), 2)
        Dim ptDestination4b As Array = Array.CreateInstance(GetType(Integer), 2)
        ' Horizontal offset of the right half, in whole mm. E.g. 420 / 2 = 210, while 297 / 2 =
        ' 148.5 is stored as 148.
        Dim hDestination4b As Integer = (FindW / 2)

        ' le tableau contient la position haut/bas et droite/gauche
        ptDestination4a.SetValue(0, 0) ' bas (haut-bas)   ' +
        ptDestination4a.SetValue(0, 1) ' droite (droite-gauche)

        ' le tableau contient la position haut/bas et droite/gauche
        ptDestination4b.SetValue(hDestination4b, 0) ' haut (haut-bas)   
        ptDestination4b.SetValue(0, 1) ' droite (droite-gauche)


        Dim blankPages As Object = 0 'zéro pages blanches pour ce cas
        'lecture des valeurs proposées par l'utilisateur
        pagedebut = Convert.ToInt32(NumericUpDown1.Value) ' conversion décimal->integer
        pagefin = Convert.ToInt32(NumericUpDown2.Value)
        Dim rangePages As Object = (pagefin - pagedebut + 1) ' nombre total de pages du nouveau document

        ' A one-page range cannot make a booklet. The form is reset and no document is created.
        If rangePages = 1 Then
            majfintache()
            Exit Sub
        End If


        nbpage = rangePages 'nombre de pages total


        ' The range is padded to a multiple of 4, because one folded sheet carries four pages.
        ' E.g. 6 pages become 8, with blankPages = 2.
        While (Math.Round(nbpage / 4) * 4 <> nbpage) ' addition de pages blanches
            nbpage = nbpage + 1
            blankPages = blankPages + 1
        End While

        ' 4 pages par InDesign
        Dim inDesignPages As Integer
        ' Two PDF pages per InDesign page. E.g. 8 padded pages give 4 InDesign pages, that is 2
        ' sheets front and back.
        If (CInt(nbpage / 2) * 2 <> nbpage) Then
            inDesignPages = ((nbpage / 2) + 1)
        Else
            inDesignPages = (nbpage / 2)
        End If

        'gestion du document InDesign cible
        myInDesign = CreateObject("InDesign.Application.CS")
        'enregistrement des préférences courantes d'évaluation des mesures 
        prefInDesignHori = myInDesign.ViewPreferences.HorizontalMeasurementUnits
        prefInDesignVerti = myInDesign.ViewPreferences.VerticalMeasurementUnits
        prefInDesignOri = myInDesign.ViewPreferences.RulerOrigin
        prefInDesignMargTop = myInDesign.MarginPreferences.Top
        prefInDesignMargBot = myInDesign.MarginPreferences.Bottom
        prefInDesignMargLef = myInDesign.MarginPreferences.Left
        prefInDesignMargRig = myInDesign.MarginPreferences.Right

        'application des préférences d'évaluation des mesures 
        myInDesign.ViewPreferences.HorizontalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.VerticalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.RulerOrigin = InDesign.idRulerOrigin.idPageOrigin
        myInDesign.MarginPreferences.Top = 0
        myInDesign.MarginPreferences.Bottom = 0
        myInDesign.MarginPreferences.Left = 0
        myInDesign.MarginPreferences.Right = 0
        myPDFPlacePreferences = myInDesign.PDFPlacePreferences '=drapeau... juste pour que dans la suite, InDesign comprend ce dont on parle...
        myPDFPlacePreferences.PDFCrop = InDesign.idPDFCrop.idCropMedia ' idCropMedia défini le masque à utiliser pour le placement du pdf
        myPDFPlacePreferences.TransparentBackground = False

        'ajout d'un nouveau document InDesign
        myDocument = myInDesign.Documents.Add()

        'le document InDesign actif (dernier ajouté) est ajouté par default dans la variable myDocument...
        'comme la variable myDocument peut être modifiée par la suite, il est préférable de spécifier explicitement le document actif
        myDocument = myInDesign.ActiveDocument

        'passage par l'objet preferences du doucument (collections doubles, on note l'utilisation du s dans certains cas...)
        myDocPreferences = myDocument.DocumentPreferences
        myDocPreferences.AllowPageShuffle = True ' nouveau  /**CS2**/ permet à InDesign2 de mettre en pages les pages...
        myDocPreferences.PagesPerDocument = inDesignPages ' nombre de pages du nouveau document InDesign
        myDocPreferences.PageHeight = FindH ' hauteur en mm
        myDocPreferences.PageWidth = FindW ' longueur en mm

        Try
            ' pagerestante counts down from the highest padded number and feeds the outer slot of
            ' each page. The inner slot takes page i counting up.
            Dim pagerestante As Integer = nbpage ' dernière page restant à placer
            'création des pages du nouveau document
            For i = 1 To inDesignPages
                ' Odd InDesign pages put the high page on the left and page i on the right, and
                ' even pages the reverse. E.g. 8 pages: 8|1, 2|7, 6|3, 4|5.
                If Math.Round(i / 2) * 2 <> i Then
                    'récupération de la partie j,i de page pour placement
                    myPDFPlacePreferences.PageNumber = pagedebut - 1 + (pagerestante)
                    ' The padded numbers are the highest ones, and pagerestante visits them first.
                    ' So the first blankPages outer slots stay empty, though PageNumber is still
                    ' set. E.g. 6 pages: blank|1, 2|blank, 6|3, 4|5.
                    If blankPages <> 0 Then
                        blankPages = blankPages - 1
                    Else
                        myDocument.Pages.item(i).Place(OpenFileDialog1.FileName, ptDestination4a)
                    End If
                    pagerestante = pagerestante - 1

                    myPDFPlacePreferences.PageNumber = pagedebut - 1 + (i)
                    myDocument.Pages.item(i).Place(OpenFileDialog1.FileName, ptDestination4b)

                End If

                ' Even pages mirror the odd ones, so the back of each sheet pairs with its front.
                If Math.Round(i / 2) * 2 = i Then
                    myPDFPlacePreferences.PageNumber = pagedebut - 1 + (pagerestante)
                    If blankPages <> 0 Then
                        blankPages = blankPages - 1
                    Else
                        myDocument.Pages.item(i).Place(OpenFileDialog1.FileName, ptDestination4b)
                    End If

                    pagerestante = pagerestante - 1

                    myPDFPlacePreferences.PageNumber = pagedebut - 1 + (i)
                    myDocument.Pages.item(i).Place(OpenFileDialog1.FileName, ptDestination4a)

                End If

            Next

        Catch myException As Exception
            ' si une erreur est interceptée...
            MsgBox("Erreur de traitement:" & vbCrLf & myException.Message)
        Finally
            'mise à jour du cache feuille d'options
            majfintache()
        End Try

        'mise à jour du cache feuille d'options
        majfintache()

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        ' choix du nombre de page possibles à insérer dans InDesign
        ' lecture de la sélection dans la combobox1
        Select Case (ComboBox1.SelectedIndex)

            Case 1 ' A0 portrait 
                x = 0
                paysage = False

            Case 2 ' A0 paysage 
                x = 0
                paysage = True

            Case 3 ' A1 portrait
                x = 1
                paysage = False

            Case 4 ' A1 paysage
                x = 1
                paysage = True

            Case 5 ' A2 portrait
                x = 2
                paysage = False

            Case 6 ' A2 paysage
                x = 2
                paysage = True

            Case 7 ' A3 portrait
                x = 3
                paysage = False

            Case 8 ' A3 paysage
                x = 3
                paysage = True

            Case 9 ' A4 portrait
                x = 4
                paysage = False

            Case 10 ' A4 paysage
                x = 4
                paysage = True

            Case 11 ' A5 portrait
                x = 5
                paysage = False

            Case 12 ' A5 paysage
                x = 5
                paysage = True

            Case 13 ' A6 portrait
                x = 6
                paysage = False

            Case 14 ' A6 paysage
                x = 6
                paysage = True

            Case 15 ' A7 portrait
                x = 7
                paysage = False

            Case 16 ' A7 paysage
                x = 7
                paysage = True

            Case 17 ' A8 portrait
                x = 8
                paysage = False

            Case 18 ' A8 paysage
                x = 8
                paysage = True

            Case 19 ' A9 portrait
                x = 9
                paysage = False

            Case 20 ' A9 paysage
                x = 9
                paysage = True

            Case 21 ' A10 portrait
                x = 10
                paysage = False

            Case 22 ' A10 paysage
                x = 10
                paysage = True

            Case 0 ' "choisir..."

        End Select


        ' Selon l'option A0-A10  -  s'il y a un portrait ou un paysage : 

        Select Case ComboBox2.SelectedIndex 'selon le choix A0 à A10 dans la combobox2

            Case 0 'choisir - choose...
                ' y = 11 puts nbex below 1 for any x up to 10, so the block after nofilp also
                ' disables Button6.
                y = 11 'A11 n'existe pas...pour le choix
                Button2.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
                Button3.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
                Button4.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
                Button5.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
                Button9.Enabled = False
                TextBox1.Text = ""

            ' FindW and FindH are the target page size in mm, in the source's orientation. The
            ' swap below may turn them.
            Case 1 'A0

                y = 0 'A0 portrait = 84,1 X 118,9 cm (841 x 1189 mm) 
                If (paysage = False) Then
                    FindW = 841
                    FindH = 1189
                Else
                    FindW = 1189
                    FindH = 841
                End If

            Case 2 'A1
                y = 1 'A1 portrait    **  59,4 X 84,1 cm (594 x 841 mm)
                If (paysage = False) Then
                    FindW = 594
                    FindH = 841
                Else
                    FindW = 841
                    FindH = 594
                End If

            Case 3 'A2
                y = 2 'A2 portrait **   42,0 X 59,4 cm (420 x 594 mm)
                If (paysage = False) Then
                    FindW = 420
                    FindH = 594
                Else
                    FindW = 594
                    FindH = 420
                End If

            Case 4 'A3
                y = 3 'A3 portrait **   29,7 X 42,0 cm (297 x 420 mm)
                If (paysage = False) Then
                    FindW = 297
                    FindH = 420
                Else
                    FindW = 420
                    FindH = 297
                End If

            Case 5 'A4
                y = 4 'A4 portrait 29,7 X 21,0 cm (210 x 297 mm)
                If (paysage = False) Then
                    FindW = 210
                    FindH = 297
                Else
                    FindW = 297
                    FindH = 210
                End If

            Case 6 'A5
                y = 5 'A5 portrait 14,8 X 21,0 cm (148 x 210 mm)
                If (paysage = False) Then
                    FindW = 148
                    FindH = 210
                Else
                    FindW = 210
                    FindH = 148
                End If

            Case 7 'A6
                y = 6 'A6 portrait 10,5 X 14,8 cm (105 x 148 mm)
                If (paysage = False) Then
                    FindW = 105
                    FindH = 148
                Else
                    FindW = 148
                    FindH = 105
                End If

            Case 8 'A7
                y = 7 'A7 portrait  7,4 X 10,5 cm (74 x 105 mm)
                If (paysage = False) Then
                    FindW = 74
                    FindH = 105
                Else
                    FindW = 105
                    FindH = 74
                End If

            Case 9 'A8
                y = 8 'A8 portrait  5,2 X  7,4 cm (52 x  74 mm)
                If (paysage = False) Then
                    FindW = 52
                    FindH = 74
                Else
                    FindW = 74
                    FindH = 52
                End If

            Case 10 'A9
                y = 9 'A9 portrait  3,7 X  5,2 cm (37 x  52 mm)
                If (paysage = False) Then
                    FindW = 37
                    FindH = 52
                Else
                    FindW = 52
                    FindH = 37
                End If

            Case 11 'A10
                y = 10 'A10 portrait   2,6 X 3,7 cm (26 x  37 mm)
                If (paysage = False) Then
                    FindW = 26
                    FindH = 37
                Else
                    FindW = 37
                    FindH = 26
                End If

        End Select


        ' (2^(x-y))     # (/2)  of A(y) size (x-y)-times A(x) page fit on A(y)
        ' (2^(x-y))      # of X Y-sized  pdf pages per InDesign page


        'nombre de pages du pdf contenu dans une page du document InDesign
        nbex = (2 ^ (x - y))


        ' nbex is the number of source pages on one target page: 2^(x - y), since each step down
        ' the A series halves the sheet. E.g. A5 source (x=5) on A3 (y=3) gives 4, and A4 on A3
        ' gives 2. The Double result is exact for these powers when stored in the Integer nbex. A
        ' fraction is rounded: A3 onto A4 gives 0.5, stored as 0.
        Select Case (nbex)

            ' Same size, so the target keeps the source orientation unchanged.
            Case 1 'format similaire 1 page pdf par page InDesign
                GoTo nofilp

            ' With an odd power the grid of halves turns the sheet a quarter turn, so width and
            ' height are swapped. E.g. A4 portrait into A3: 297 x 420 becomes 420 x 297, holding
            ' two 210 mm pages side by side. Even powers keep the source orientation.
            Case 2, 8, 32, 128, 512 'format vertical 2 pages pdf par page Indesign
                Dim tmpstmp As Integer
                tmpstmp = FindW
                FindW = FindH
                FindH = tmpstmp
                GoTo nofilp


        End Select

        Select Case (nbex)

            ' Even powers fall through to nofilp with FindW and FindH as set above.
            Case 4, 16, 64, 256, 1024 'format paysage 4, 16, 64, 256, 1024 etc... pages PDF par page InDesign 

                Exit Select

        End Select

nofilp:

        ' nbex is 0 when the source is larger than the target, or while the target list is on
        ' "choisir", because Case 0 sets y to 11. Every layout button needs nbex of at least 1.
        If nbex < 1 Then 'si le format pdf est plus petit encore que le format demandé pour le nouveau document...
            Button2.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button3.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button4.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button5.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button6.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button9.Enabled = False
            TextBox1.Text = ""
        End If

        If nbex = 1 Then 'A1 page de pdf par page InDesign (A0 = 2 pages, A2 = 0,5 page...)
            Button2.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button3.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button4.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button5.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button6.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button9.Enabled = False
            TextBox1.Text = nbex & " page du fichier pdf sur un nouveau document InDesign au format A" & y & " (" & nbex & " page of the pdf file in a new InDesign document - size A" & y
        End If

        ' Only this case enables the booklet buttons (Button9, Button6). They place two pages side
        ' by side, at 0 and at FindW / 2. That layout matches the landscape target the swap gives
        ' a portrait source.
        If nbex = 2 And paysage = False Then 'A2 pages de pdf par page InDesign (A0 = 4 pages, A1  =2 pages...)
            Button2.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button3.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button4.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button5.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button6.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button9.Enabled = True
            TextBox1.Text = nbex & " page du fichier pdf sur un nouveau document InDesign au format A" & y & " (" & nbex & " page of the pdf file in a new InDesign document - size A" & y
        End If

        ' A landscape source with nbex 2 gets a portrait target, with the two pages stacked
        ' vertically (j=1, k=0). The side-by-side booklet layout does not fit that, so the booklet
        ' buttons stay off.
        If nbex = 2 And paysage = True Then 'A2 pages de pdf par page InDesign (A0 = 4 pages, A1  =2 pages...)
            Button2.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button3.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button4.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button5.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button6.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button9.Enabled = False
            TextBox1.Text = nbex & " page du fichier pdf sur un nouveau document InDesign au format A" & y & " (" & nbex & " page of the pdf file in a new InDesign document - size A" & y
        End If

        ' Above 2 per page only the grid layouts are offered. The booklet buttons assume exactly
        ' two pages across the width.
        If nbex > 2 Then
            Button2.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button3.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button4.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button5.Enabled = True ' le bouton pour choisir le nombre de pages par InDesign est activé
            Button6.Enabled = False ' le bouton pour choisir le nombre de pages par InDesign est désactivé
            Button9.Enabled = False
            TextBox1.Text = nbex & " page du fichier pdf sur un nouveau document InDesign au format A" & y & " (" & nbex & " page of the pdf file in a new InDesign document - size A" & y
        End If


    End Sub

    ''' <summary>
    ''' Single-sided piles. Each grid cell holds one run of consecutive PDF pages, one page per
    ''' sheet, so every stack of cut cells reads in order.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' piles recto

        Dim i, j, k, l, m As Integer


        Dim blankPages As Object = 0 'zéro pages blanches pour ce cas
        'lecture des valeurs proposées par l'utilisateur
        pagedebut = Convert.ToInt32(NumericUpDown1.Value) ' conversion décimal->integer
        pagefin = Convert.ToInt32(NumericUpDown2.Value)
        Dim rangePages As Object = (pagefin - pagedebut + 1) ' nombre total de pages du nouveau document
        nbpage = pagefin - pagedebut + 1 'nombre de pages total

        While (Math.Round(nbpage / nbex) * nbex <> nbpage) ' addition de pages blanches
            nbpage = nbpage + 1
            blankPages = blankPages + 1
        End While

        Dim inDesignPages As Integer = nbpage / nbex ' calcul du nombre de page InDesign


        'gestion du document InDesign cible
        myInDesign = CreateObject("InDesign.Application.CS")
        'enregistrement des préférences courantes d'évaluation des mesures 
        prefInDesignHori = myInDesign.ViewPreferences.HorizontalMeasurementUnits
        prefInDesignVerti = myInDesign.ViewPreferences.VerticalMeasurementUnits
        prefInDesignOri = myInDesign.ViewPreferences.RulerOrigin
        prefInDesignMargTop = myInDesign.MarginPreferences.Top
        prefInDesignMargBot = myInDesign.MarginPreferences.Bottom
        prefInDesignMargLef = myInDesign.MarginPreferences.Left
        prefInDesignMargRig = myInDesign.MarginPreferences.Right

        'application des préférences d'évaluation des mesures 
        myInDesign.ViewPreferences.HorizontalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.VerticalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.RulerOrigin = InDesign.idRulerOrigin.idPageOrigin
        myInDesign.MarginPreferences.Top = 0
        myInDesign.MarginPreferences.Bottom = 0
        myInDesign.MarginPreferences.Left = 0
        myInDesign.MarginPreferences.Right = 0
        myPDFPlacePreferences = myInDesign.PDFPlacePreferences '=drapeau... juste pour que dans la suite, InDesign comprend ce dont on parle...
        myPDFPlacePreferences.PDFCrop = InDesign.idPDFCrop.idCropMedia ' idCropMedia défini le masque à utiliser pour le placement du pdf
        myPDFPlacePreferences.TransparentBackground = False

        'ajout d'un nouveau document InDesign
        myDocument = myInDesign.Documents.Add()

        'le document InDesign actif (dernier ajouté) est ajouté par default dans la variable myDocument...
        'comme la variable myDocument peut être modifiée par la suite, il est préférable de spécifier explicitement le document actif
        myDocument = myInDesign.ActiveDocument

        'passage par l'objet preferences du doucument (collections doubles, on note l'utilisation du s dans certains cas...)
        myDocPreferences = myDocument.DocumentPreferences
        myDocPreferences.AllowPageShuffle = True ' nouveau  /**CS2**/ permet à InDesign2 de mettre en pages les pages...
        myDocPreferences.PagesPerDocument = inDesignPages ' nombre de pages du nouveau document InDesign
        myDocPreferences.PageHeight = FindH ' hauteur en mm
        myDocPreferences.PageWidth = FindW ' longueur en mm

        ' 1,2,4,8,16,32...Puissances de 2...
        Select Case nbex
            Case 1 ' 1
                j = 0 'verticalement
                k = 0 'horizontalement

            Case 2 ' 2  
                If FindW > FindH Then
                    j = 0
                    k = 1
                Else
                    j = 1
                    k = 0
                End If
            Case 4 ' 2 par 2
                j = 1
                k = 1

            Case 8 ' 2 X 2

                If FindW > FindH Then
                    j = 1
                    k = 3
                Else
                    j = 3
                    k = 1
                End If
            Case 16 ' 4 par 4

                j = 3
                k = 3
            Case 32 ' 4 X 4

                If FindW > FindH Then
                    j = 3
                    k = 7
                Else
                    j = 7
                    k = 3
                End If
            Case 64 ' 8 par 8

                j = 7
                k = 7
            Case 128 ' 8 X 8

                If FindW > FindH Then
                    j = 7
                    k = 15
                Else
                    j = 15
                    k = 7
                End If
            Case 256 ' 16 par 16

                j = 15
                k = 15
            Case 512 ' 16 X 16

                If FindW > FindH Then
                    j = 15
                    k = 31
                Else
                    j = 31
                    k = 15
                End If
            Case 1024 ' 32 par 32

                j = 31
                k = 31

        End Select

        Try
            'création des pages du nouveau document
            For i = 0 To inDesignPages - 1
                For l = 0 To j ' vertical
                    ' Cell c = l * (k + 1) + m takes PDF page pagedebut + i + c * inDesignPages.
                    ' E.g. pages 1 to 8 with nbex 4 give inDesignPages 2. Sheet 1 holds 1,3 / 5,7
                    ' and sheet 2 holds 2,4 / 6,8.
                    For m = 0 To k ' horizontal

                        '----- détermination de la page à importer et placer -----
                        Dim nPage As Integer = ((pagedebut - 1 + (i + 1)) + (l * (inDesignPages * (k + 1))) + (m * inDesignPages))


                        ' Padded numbers fall on the last sheets of the last cells, not at the end
                        ' of a row, so each cell is tested on its own.
                        If nPage <= pagefin Then 'ne pas dépasser la plage de pages de départ
                            'changement de la page à placer
                            myPDFPlacePreferences.PageNumber = nPage
                            'récupération de la partie j,i de page pour placement
                            Dim hDestination As Integer = (FindW / (k + 1)) * m
                            Dim vDestination As Integer = (FindH / (j + 1)) * l
                            ' tableau contenant la valeur du positionnement
                            Dim ptDestination As Array = Array.CreateInstance(GetType(Integer), 2)
                            ' le tableau contient la position haut/bas et droite/gauche
                            ptDestination.SetValue(hDestination, 0) ' x (haut-bas)
                            ptDestination.SetValue(vDestination, 1) ' y (droite-gauche)

                            'placement du pdf dans une page du nouveau document
                            myDocument.Pages.item(i + 1).Place(OpenFileDialog1.FileName, ptDestination)
                        End If

                    Next
                Next

            Next

        Catch myException As Exception
            ' si une erreur est interceptée...
            MsgBox("Erreur de traitement:" & vbCrLf & myException.Message)
        Finally
            'mise à jour du cache feuille d'options
            majfintache()
        End Try

        'mise à jour du cache feuille d'options
        majfintache()


    End Sub

    ''' <summary>
    ''' Front-and-back piles. Even InDesign pages (i = 0, 2, and so on) are fronts and odd ones are
    ''' backs. Each grid cell takes a consecutive run of PDF pages, one per side.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' piles recto-verso

        Dim recto As Object = True

        Dim i, j, k, l, m As Integer


        Dim blankPages As Object = 0 'zéro pages blanches pour ce cas
        'lecture des valeurs proposées par l'utilisateur
        pagedebut = Convert.ToInt32(NumericUpDown1.Value) ' conversion décimal->integer
        pagefin = Convert.ToInt32(NumericUpDown2.Value)
        Dim rangePages As Object = (pagefin - pagedebut + 1) ' nombre total de pages du nouveau document
        nbpage = pagefin - pagedebut + 1 'nombre de pages total

        ' The range is padded to a multiple of 2 * nbex, so inDesignPages is even and every front
        ' has a back. E.g. 5 pages with nbex 2 become 8, giving 4 InDesign pages.
        While (Math.Round(nbpage / (2 * nbex)) * (2 * nbex) <> nbpage) ' addition de pages blanches
            nbpage = nbpage + 1
            blankPages = blankPages + 1
        End While

        Dim inDesignPages As Integer = nbpage / nbex ' calcul du nombre de page InDesign


        'gestion du document InDesign cible
        myInDesign = CreateObject("InDesign.Application.CS")
        'enregistrement des préférences courantes d'évaluation des mesures 
        prefInDesignHori = myInDesign.ViewPreferences.HorizontalMeasurementUnits
        prefInDesignVerti = myInDesign.ViewPreferences.VerticalMeasurementUnits
        prefInDesignOri = myInDesign.ViewPreferences.RulerOrigin
        prefInDesignMargTop = myInDesign.MarginPreferences.Top
        prefInDesignMargBot = myInDesign.MarginPreferences.Bottom
        prefInDesignMargLef = myInDesign.MarginPreferences.Left
        prefInDesignMargRig = myInDesign.MarginPreferences.Right

        'application des préférences d'évaluation des mesures 
        myInDesign.ViewPreferences.HorizontalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.VerticalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.RulerOrigin = InDesign.idRulerOrigin.idPageOrigin
        myInDesign.MarginPreferences.Top = 0
        myInDesign.MarginPreferences.Bottom = 0
        myInDesign.MarginPreferences.Left = 0
        myInDesign.MarginPreferences.Right = 0
        myPDFPlacePreferences = myInDesign.PDFPlacePreferences '=drapeau... juste pour que dans la suite, InDesign comprend ce dont on parle...
        myPDFPlacePreferences.PDFCrop = InDesign.idPDFCrop.idCropMedia ' idCropMedia défini le masque à utiliser pour le placement du pdf
        myPDFPlacePreferences.TransparentBackground = False

        'ajout d'un nouveau document InDesign
        myDocument = myInDesign.Documents.Add()

        'le document InDesign actif (dernier ajouté) est ajouté par default dans la variable myDocument...
        'comme la variable myDocument peut être modifiée par la suite, il est préférable de spécifier explicitement le document actif
        myDocument = myInDesign.ActiveDocument

        'passage par l'objet preferences du doucument (collections doubles, on note l'utilisation du s dans certains cas...)
        myDocPreferences = myDocument.DocumentPreferences
        myDocPreferences.AllowPageShuffle = True ' nouveau  /**CS2**/ permet à InDesign2 de mettre en pages les pages...
        myDocPreferences.PagesPerDocument = inDesignPages ' nombre de pages du nouveau document InDesign
        myDocPreferences.PageHeight = FindH ' hauteur en mm
        myDocPreferences.PageWidth = FindW ' longueur en mm

        ' 1,2,4,8,16,32...Puissances de 2...
        Select Case nbex ' nombre de pages PDF par page InDesign...
            Case 1 ' 1
                j = 0 'verticalement
                k = 0 'horizontalement

            Case 2 ' 2  
                If FindW > FindH Then
                    j = 0
                    k = 1
                Else
                    j = 1
                    k = 0
                End If
            Case 4 ' 2 * 2
                j = 1
                k = 1

            Case 8 ' 2 X 2

                If FindW > FindH Then
                    j = 1
                    k = 3
                Else
                    j = 3
                    k = 1
                End If
            Case 16 ' 4 * 4

                j = 3
                k = 3
            Case 32 ' 4 X 4

                If FindW > FindH Then
                    j = 3
                    k = 7
                Else
                    j = 7
                    k = 3
                End If
            Case 64 ' 8 * 8

                j = 7
                k = 7
            Case 128 ' 8 X 8

                If FindW > FindH Then
                    j = 7
                    k = 15
                Else
                    j = 15
                    k = 7
                End If
            Case 256 ' 16 * 16

                j = 15
                k = 15
            Case 512 ' 16 X 16

                If FindW > FindH Then
                    j = 15
                    k = 31
                Else
                    j = 31
                    k = 15
                End If
            Case 1024 ' 32 * 32

                j = 31
                k = 31
        End Select

        Try
            'création des pages du nouveau document
            For i = 0 To inDesignPages - 1
                For l = 0 To j ' vertical
                    ' Same page order as the piles in Button4_Click: cell c = l * (k + 1) + m
                    ' takes pages pagedebut + c * inDesignPages onward.
                    For m = 0 To k ' horizontal
                        '----- détermination de la page à importer et placer -----
                        Dim nPage As Integer = ((pagedebut - 1 + (i + 1)) + (m * inDesignPages) + (l * (k + 1) * inDesignPages))

                        'changement de la page à placer
                        myPDFPlacePreferences.PageNumber = nPage

                        If recto = True Then
                            'récupération de la partie j,i de page pour placement
                            Dim hDestination As Integer = (FindW / (k + 1)) * m
                            Dim vDestination As Integer = (FindH / (j + 1)) * l
                            ' tableau contenant la valeur du positionnement
                            Dim ptDestination As Array = Array.CreateInstance(GetType(Integer), 2)
                            ' le tableau contient la position haut/bas et droite/gauche
                            ptDestination.SetValue(hDestination, 0) ' x (haut-bas)
                            ptDestination.SetValue(vDestination, 1) ' y (droite-gauche)

                            If nPage <= pagefin Then 'ne pas dépasser la plage de pages de départ
                                'placement du pdf dans une page du nouveau document
                                myDocument.Pages.item(i + 1).Place(OpenFileDialog1.FileName, ptDestination)
                            End If
                        Else
                            'récupération de la partie j,i de page pour placement (verso: ordre horizontal inversé)
                            Dim hDestination As Integer = (FindW / (k + 1)) * (k - m)
                            ' On a back the column is mirrored (k - m) and the rows are kept, so
                            ' the page printed behind a cell belongs to the same pile. E.g. pages
                            ' 1 to 8, nbex 2 across: the front is 1 | 5 and the back is 6 | 2.
                            Dim vDestination As Integer = (FindH / (j + 1)) * l
                            ' tableau contenant la valeur du positionnement
                            Dim ptDestination As Array = Array.CreateInstance(GetType(Integer), 2)
                            ' le tableau contient la position haut/bas et droite/gauche
                            ptDestination.SetValue(hDestination, 0) ' x (haut-bas)
                            ptDestination.SetValue(vDestination, 1) ' y (droite-gauche)

                            If nPage <= pagefin Then 'ne pas dépasser la plage de pages de départ
                                'placement du pdf dans une page du nouveau document
                                myDocument.Pages.item(i + 1).Place(OpenFileDialog1.FileName, ptDestination)
                            End If
                        End If
                    Next
                Next
                ' recto starts True, so the first InDesign page is a front.
                If recto = True Then recto = False Else recto = True
            Next

        Catch myException As Exception
            ' si une erreur est interceptée...
            MsgBox("Erreur de traitement:" & vbCrLf & myException.Message)
        Finally
            'mise à jour du cache feuille d'options
            majfintache()
        End Try

        'mise à jour du cache feuille d'options
        majfintache()

    End Sub

    ''' <summary>
    ''' Continuous booklets with one fold. Every two InDesign pages form one folded four-page leaf,
    ''' and the leaves follow one another without nesting. The left and right halves are placed as
    ''' in Button9_Click.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' brochures continues guillotine
        ' 4 pages par PDF

        Dim i As Integer


        ' tableau contenant la valeur du positionnement
        Dim ptDestination4a As Array = Array.CreateInstance(GetType(Integer), 2)
        Dim ptDestination4b As Array = Array.CreateInstance(GetType(Integer), 2)
        ' Right-half offset, FindW / 2 rounded to whole mm, e.g. 297 becomes 148.
        Dim hDestination4b As Integer = (FindW / 2)

        ' le tableau contient la position haut/bas et droite/gauche
        ptDestination4a.SetValue(0, 0) ' bas (haut-bas)   ' +
        ptDestination4a.SetValue(0, 1) ' droite (droite-gauche)

        ' le tableau contient la position haut/bas et droite/gauche
        ptDestination4b.SetValue(hDestination4b, 0) ' haut (haut-bas)   
        ptDestination4b.SetValue(0, 1) ' droite (droite-gauche)


        Dim blankPages As Object = 0 'zéro pages blanches pour ce cas
        'lecture des valeurs proposées par l'utilisateur
        pagedebut = Convert.ToInt32(NumericUpDown1.Value) ' conversion décimal->integer
        pagefin = Convert.ToInt32(NumericUpDown2.Value)
        Dim rangePages As Object = (pagefin - pagedebut + 1) ' nombre total de pages du nouveau document

        ' A one-page range is reset without creating a document.
        If rangePages = 1 Then
            majfintache()
            Exit Sub
        End If


        nbpage = rangePages 'nombre de pages total


        ' The range is padded to a multiple of 4, so the last leaf is complete.
        While (Math.Round(nbpage / 4) * 4 <> nbpage) ' addition de pages blanches
            nbpage = nbpage + 1
            blankPages = blankPages + 1
        End While

        ' 4 pages par InDesign
        Dim inDesignPages As Integer
        If (CInt(nbpage / 2) * 2 <> nbpage) Then
            inDesignPages = ((nbpage / 2) + 1)
        Else
            inDesignPages = (nbpage / 2)
        End If

        'gestion du document InDesign cible
        myInDesign = CreateObject("InDesign.Application.CS")
        'enregistrement des préférences courantes d'évaluation des mesures 
        prefInDesignHori = myInDesign.ViewPreferences.HorizontalMeasurementUnits
        prefInDesignVerti = myInDesign.ViewPreferences.VerticalMeasurementUnits
        prefInDesignOri = myInDesign.ViewPreferences.RulerOrigin
        prefInDesignMargTop = myInDesign.MarginPreferences.Top
        prefInDesignMargBot = myInDesign.MarginPreferences.Bottom
        prefInDesignMargLef = myInDesign.MarginPreferences.Left
        prefInDesignMargRig = myInDesign.MarginPreferences.Right

        'application des préférences d'évaluation des mesures 
        myInDesign.ViewPreferences.HorizontalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.VerticalMeasurementUnits = InDesign.idMeasurementUnits.idMillimeters
        myInDesign.ViewPreferences.RulerOrigin = InDesign.idRulerOrigin.idPageOrigin
        myInDesign.MarginPreferences.Top = 0
        myInDesign.MarginPreferences.Bottom = 0
        myInDesign.MarginPreferences.Left = 0
        myInDesign.MarginPreferences.Right = 0
        myPDFPlacePreferences = myInDesign.PDFPlacePreferences '=drapeau... juste pour que dans la suite, InDesign comprend ce dont on parle...
        myPDFPlacePreferences.PDFCrop = InDesign.idPDFCrop.idCropMedia ' idCropMedia défini le masque à utiliser pour le placement du pdf
        myPDFPlacePreferences.TransparentBackground = False

        'ajout d'un nouveau document InDesign
        myDocument = myInDesign.Documents.Add()

        'le document InDesign actif (dernier ajouté) est ajouté par default dans la variable myDocument...
        'comme la variable myDocument peut être modifiée par la suite, il est préférable de spécifier explicitement le document actif
        myDocument = myInDesign.ActiveDocument

        'passage par l'objet preferences du doucument (collections doubles, on note l'utilisation du s dans certains cas...)
        myDocPreferences = myDocument.DocumentPreferences
        myDocPreferences.AllowPageShuffle = True ' nouveau  /**CS2**/ permet à InDesign2 de mettre en pages les pages...
        myDocPreferences.PagesPerDocument = inDesignPages ' nombre de pages du nouveau document InDesign
        myDocPreferences.PageHeight = FindH ' hauteur en mm
        myDocPreferences.PageWidth = FindW ' longueur en mm

        'création des pages du nouveau document
        Dim rightPage As Integer = 1
        Try
            For i = 1 To inDesignPages 'récupération de la partie 4a,haut
                ' Odd pages put rightPage + 3 left and rightPage right, and even pages put
                ' rightPage - 1 left and rightPage right. E.g. 8 pages: 4|1, 2|3, 8|5, 6|7, so each
                ' leaf folds to 1-2-3-4, then 5-6-7-8.
                If Math.Round(i / 2) * 2 <> i Then
                    'récupération de la partie 4a
                    myPDFPlacePreferences.PageNumber = pagedebut - 1 + (rightPage + 3)
                    ' Relative numbers above rangePages, the unpadded count, are blanks and the slot
                    ' is left empty. E.g. 6 pages: the third page is blank|5 and the fourth is
                    ' 6|blank.
                    If (rightPage + 3) > rangePages Then
                        blankPages = blankPages - 1
                    Else
                        myDocument.Pages.item(i).Place(OpenFileDialog1.FileName, ptDestination4a)
                    End If

                    If rightPage > rangePages Then
                        blankPages = blankPages - 1
                    Else
                        myPDFPlacePreferences.PageNumber = pagedebut - 1 + (rightPage)
                        myDocument.Pages.item(i).Place(OpenFileDialog1.FileName, ptDestination4b)
                    End If

                End If

                If Math.Round(i / 2) * 2 = i Then
                    myPDFPlacePreferences.PageNumber = pagedebut - 1 + (rightPage - 1)
                    If (rightPage - 1) > rangePages Then
                        blankPages = blankPages - 1
                    Else
                        myDocument.Pages.item(i).Place(OpenFileDialog1.FileName, ptDestination4a)
                    End If

                    If rightPage > rangePages Then
                        blankPages = blankPages - 1
                    Else
                        myPDFPlacePreferences.PageNumber = pagedebut - 1 + (rightPage)
                        myDocument.Pages.item(i).Place(OpenFileDialog1.FileName, ptDestination4b)
                    End If
                End If
                rightPage = rightPage + 2

            Next

        Catch myException As Exception
            ' si une erreur est interceptée...
            MsgBox("Erreur de traitement:" & vbCrLf & myException.Message)
        Finally
            'mise à jour du cache feuille d'options
            majfintache()
        End Try

        'mise à jour du cache feuille d'options
        majfintache()

    End Sub

End Class
