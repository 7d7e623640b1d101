' Simulates a timing decoder over either a serial port or UDP: it answers start, stop, repeat,
' acknowledge and status commands from a peer and sends passage frames built from the form's
' controls. Text received on either transport is handed to the UI thread and passed to
' DonneesRecue, which scans a shared buffer for two-character command sequences and drives the
' chronometer and the passage queue. Passage buttons append frames to Passages. Only the head
' frame is sent, and the timer resends it every five seconds until an acknowledge removes it and
' sends the next one. DateDepart and DateDernierPassage use Date.MinValue to mean "not running"
' and "nothing awaiting acknowledgement". Settings and language are loaded in the constructor and
' saved when the form closes.
Imports System.IO.Ports
Imports System.Net
Imports System.Text
Imports Syvivex.MyControls.BoxItem
Imports Syvivex.MyNetwork.ClientUdp
Imports Syvivex.MyTrace
Imports DecoderSimulator.My.Resources

Public Class FormMain

    Public Delegate Sub DelegateActionChronometre()

    ''' <summary>
    ''' Signature used with BeginInvoke to hand text read on a receive thread to DonneesRecue on the
    ''' UI thread.
    ''' </summary>
    Public Delegate Sub DelegateDonneesRecue(Chaine As String)

#Region "Declaration"

    ''' <summary>
    ''' Filled by Initialisation; ChangerLangue and LireParametres read the language and connection
    ''' values from it, so it must be loaded before they run.
    ''' </summary>
    Public MesParametres As Parametres
    ''' <summary>
    ''' Start time of the running chronometer; Date.MinValue means stopped, which DonneesRecue,
    ''' btDemarrer_Click and StatutChronometre test before acting.
    ''' </summary>
    Public DateDepart As Date
    ''' <summary>
    ''' Time the head passage was last sent; Date.MinValue means no frame awaits acknowledgement, so
    ''' Timer_Tick does not resend.
    ''' </summary>
    Public DateDernierPassage As Date
    ''' <summary>
    ''' Received text not yet consumed; characters after the last recognized command stay here until
    ''' more data completes a sequence.
    ''' </summary>
    Public Buffer As System.Text.StringBuilder

    ''' <summary>
    ''' First-in first-out queue of passage frames awaiting acknowledgement; index 0 is the frame
    ''' currently being sent and repeated.
    ''' </summary>
    Public Passages As List(Of String)
    ''' <summary>
    ''' Frame that RepeterDernierPassage sends; an empty string makes that method send nothing.
    ''' </summary>
    Public DernierPassage As String

#Region "Proprietes"

    ''' <summary>
    ''' Declared WithEvents so DataReceived is wired; reassigning it in Initialisation moves the
    ''' handler to the new instance.
    ''' </summary>
    Public WithEvents PortSerie As New Syvivex.MyNetwork.SerialPort

    Public WithEvents ClientUdp As Syvivex.MyNetwork.ClientUdp

#End Region

#Region "Variables"

    ''' <summary>
    ''' Used to turn outgoing UDP text into bytes; serial text is written as a string.
    ''' </summary>
    Public Encodage As System.Text.Encoding

    ''' <summary>
    ''' Set only after OuvrirConnexion succeeds; EnvoyerDonnees sends nothing while it is False.
    ''' </summary>
    Public Connecte As Boolean

#End Region

#End Region

#Region "Constructeur"

    ''' <summary>
    ''' The order matters: Initialisation loads MesParametres, the language menu and port list are
    ''' filled, and ChangerLangue binds the protocol list. Only then can LireParametres select the
    ''' saved port and protocol.
    ''' </summary>
    Public Sub New()

        ' Est requis par le concepteur Windows Form.
        InitializeComponent()

        ' Ajoute une gestionnaire d'événements pour l'exception Thread
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Application_UnhandledException
        ' Both handlers only log, because EcrireException shows no dialog unless
        ' AfficherMessageBox is passed as True.
        AddHandler Application.ThreadException, AddressOf Application_ThreadException

        ' Initialise les différentes variables
        Initialisation()

        ' Affiche les différentes langues
        AfficherLanguesDisponible()

        ' Affiche les différents ports série
        AfficherPortSerie()

        ' Change la langue
        ChangerLangue()

        ' Lit les paramètres
        LireParametres()

    End Sub

#End Region

#Region "Gestion des exceptions"

    ' Affiche une erreur non prévue (sous thread)
    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        ' ExceptionObject is typed Object, so it is cast before logging.
        EcrireException(CType(e.ExceptionObject, Exception))
    End Sub

    ' Affiche une erreur non prévue
    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        EcrireException(e.Exception)
    End Sub

    ' Procédure générique qui affiche une exception
    Public Sub EcrireException(ex As Exception, Optional AfficherMessageBox As Boolean = False)
        ' Affiche un message d'erreur
        TraceApp.Ecrire(ex)

        ' OuvrirConnexion is the only caller that passes True; receive errors and unhandled errors
        ' are only logged.
        If AfficherMessageBox Then
            ' Affiche une boite de dialogue
            MessageBox.Show(lang.MsgErreurSurvenue + vbNewLine + lang.MsgErreurSurvenue2 + vbNewLine + vbNewLine + ex.TargetSite.Name + vbNewLine + ex.Message + vbNewLine + ex.StackTrace, lang.Erreur, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

#End Region

#Region "Gestion de la langue"

    ' Affiche la liste des langues disponibles
    Private Sub AfficherLanguesDisponible()

        ' Définit l'images
        Dim MonImage As Bitmap
        ' MesLibelle and MesVersion are parallel arrays: display name i belongs to language code
        ' i.
        Dim MesLibelle(), MesVersion() As String
        Dim MonItem As ToolStripMenuItem

        ' Lit les langues disponibles
        MesVersion = Parametres.ObtenirLangues
        MesLibelle = Parametres.ObtenirNomLangues

        ' Supprime les items du menu
        tsmiLangue.DropDownItems.Clear()

        ' The loop bound comes from the names array, so the codes array needs at least as many
        ' entries.
        For i = 0 To MesLibelle.Length - 1

            Try

                ' Looks up a resource named from the language code plus a size suffix. A missing
                ' resource yields Nothing and a failure lands in the Catch, so either way the item
                ' simply has no icon.
                MonImage = CType(My.Resources.ResourceManager.GetObject("Langue_" + MesVersion(i) + "16x16"), System.Drawing.Bitmap)

            Catch ex As Exception

                MonImage = Nothing

            End Try

            ' Every item shares Langue_Click, which tells the items apart through their Tag.
            MonItem = New ToolStripMenuItem(MesLibelle(i), MonImage, New System.EventHandler(AddressOf Langue_Click))

            ' ajoute une clé
            MonItem.Tag = MesVersion(i)

            tsmiLangue.DropDownItems.Add(MonItem)

        Next

    End Sub

    ' change la langue
    Private Sub ChangerLangue()

        Dim MonImage As Bitmap

        ' Change la langues
        My.Application.ChangeUICulture(MesParametres.Langue)

        Try

            ' Uses the same resource naming as the menu items, so the top menu shows the selected
            ' language's icon, or none.
            MonImage = CType(My.Resources.ResourceManager.GetObject("Langue_" + MesParametres.Langue + "16x16"), System.Drawing.Bitmap)

        Catch ex As Exception

            MonImage = Nothing

        End Try

        tsmiLangue.Image = MonImage

        ' Affiche le texte de la culture
        AfficherTexteCulture()

    End Sub

    ''' <summary>
    ''' Stores the chosen code in MesParametres, which EcrireParametres persists on close, then
    ''' reapplies the culture and every text.
    ''' </summary>
    Private Sub Langue_Click(sender As Object, e As EventArgs)

        Dim mnuLanguage As System.Windows.Forms.ToolStripMenuItem

        ' obtient le menu
        mnuLanguage = CType(sender, ToolStripMenuItem)

        ' sauvegarde les paramètres
        MesParametres.Langue = mnuLanguage.Tag.ToString()

        ' change la langue
        ChangerLangue()

    End Sub

#End Region

#Region "Initialisation"

    ''' <summary>
    ''' Creates the shared state with the "stopped" and "nothing pending" markers in place.
    ''' </summary>
    Private Sub Initialisation()

        ' Initialisation de mes paramètres
        MesParametres = Parametres.LireParametres

        DateDepart = Date.MinValue

        DateDernierPassage = Date.MinValue

        Buffer = New System.Text.StringBuilder

        Passages = New List(Of String)

        DernierPassage = ""

        ' Port serie
        PortSerie = New Syvivex.MyNetwork.SerialPort
        ' Parity and data bits are fixed here; OuvrirConnexion sets the baud rate and stop bits on
        ' each open because they depend on the protocol.
        PortSerie.Parity = Parity.None
        PortSerie.DataBits = 8

        ' Client UDP
        ClientUdp = New Syvivex.MyNetwork.ClientUdp

        ' Encodage courant
        Encodage = System.Text.Encoding.GetEncoding(1252)

        ' Moniteur connecte
        Connecte = False

    End Sub

    ' Affiche le texte de la culture
    Private Sub AfficherTexteCulture()
        ' One list is reused for both combo boxes; each binding takes a ToArray copy, so clearing
        ' the list afterwards leaves the bound items intact.
        Dim MesListeItems = New List(Of IntItem)()
        Dim MonMode As Integer

        ' Affiche dans le titre de la barre de titre du formulaire le nom du logiciel ainsi que sa version 
        Me.Text = My.Application.Info.AssemblyName + " (" + My.Application.Info.Version.ToString(3) + ") - " + My.Application.Info.CompanyName

        ' =======================================================================
        ' Menu
        ' =======================================================================

        tsmiOutils.Text = lang.Outils
        tsmiLangue.Text = lang.Langue

        ' =======================================================================
        ' connexion
        ' =======================================================================
        gbConnexion.Text = lang.Connexion

        rbPortSerie.Text = lang.PortSerie + " :"
        rbAdresseIp.Text = lang.AdresseIP + " :"
        lblPortLocal.Text = lang.PortLocal + " :"
        lblPortDistant.Text = lang.PortDistant + " :"
        lblProtocole.Text = lang.Protocole + " :"

        ' Sauvegarde le mode courant
        MesListeItems.Clear()

        MesListeItems.Add(New IntItem(1, "Syvivex v2 (2003)"))
        MesListeItems.Add(New IntItem(2, "Syvivex v3 (2009)"))
        MesListeItems.Add(New IntItem(3, "Syvivex Radio"))

        ' Rebinding DataSource resets the selection, so the current protocol is captured first and
        ' restored afterwards. On the first call nothing is selected and CInt(Nothing) gives 0;
        ' LireParametres later replaces that value.
        MonMode = CInt(cbProtocole.SelectedValue)

        ' Permet de sélectionner un message generique
        cbProtocole.ValueMember = "Id"
        cbProtocole.DisplayMember = "Valeur"
        cbProtocole.DataSource = MesListeItems.ToArray
        cbProtocole.SelectedValue = MonMode

        ' The caption follows the connection state, so changing the language while connected keeps
        ' the disconnect text.
        If Connecte Then
            btConnecter.Text = lang.Deconnecter
        Else
            btConnecter.Text = lang.Connecter
        End If

        ' =======================================================================
        ' Decodeur
        ' =======================================================================
        gbDecodeur.Text = lang.Decodeur
        lblAttenteAck.Text = lang.AttenteAck
        btManuel.Text = lang.Manuel
        btCellule.Text = lang.Cellule

        MesListeItems.Clear()

        ' Cree l'objet ListeItems contenant les objets Item composes de leur valeur a afficher et leur Id
        For I = 1 To 16
            ' Builds entries B01 to B16, each with the loop number as its Id.
            MesListeItems.Add(New IntItem(I, "B" & I.ToString("D2")))
        Next

        ' Permet de sélectionner un message generique
        cbBoucleDistant.ValueMember = "Id"
        cbBoucleDistant.DisplayMember = "Valeur"
        cbBoucleDistant.DataSource = MesListeItems.ToArray
        ' The remote loop choice returns to B01 whenever the language changes.
        cbBoucleDistant.SelectedValue = 1

        btBoucleDistant.Text = lang.Boucle
        btManuelDistant.Text = lang.Manuel
        btCelluleDistant.Text = lang.Cellule

        ' =======================================================================
        ' Transpondeur
        ' =======================================================================
        gbTranspondeur.Text = lang.Transpondeur
        lblNumero.Text = lang.Numero + " :"
        chkIncrementerNumero.Text = lang.IncrementerNumero
        lblReception.Text = lang.Reception + " :"
        lblNiveau.Text = lang.Niveau + " :"
        lblBatterie.Text = lang.Batterie + " :"

        chkAttenteAck.Text = lang.AttenteAck

        ' =======================================================================
        ' Options
        ' =======================================================================
        gbOptions.Text = lang.Options
        chkHeureJour.Text = lang.HeureJour
        ' =======================================================================
        btDemarrer.Text = lang.Demarrer
        btArreter.Text = lang.Arreter

    End Sub

    ''' <summary>
    ''' Rebuilds the port list and keeps the previous selection if that port still exists, otherwise
    ''' picks the first port. With no ports nothing is selected, and OuvrirConnexion then refuses to
    ''' open.
    ''' </summary>
    Private Sub AfficherPortSerie()
        Dim MonPortSerie As String

        ' obtient le port série actuel
        If cbPortSerie.SelectedItem IsNot Nothing Then

            MonPortSerie = cbPortSerie.SelectedItem.ToString

        Else

            MonPortSerie = Nothing

        End If

        ' supprimer les ports séries courants
        cbPortSerie.Items.Clear()

        ' dresse la liste des ports séries disponibles
        cbPortSerie.Items.AddRange(Syvivex.MyNetwork.SerialPort.PortsDisponibles(False))

        ' essaye de sélectionner le port série précedent
        If MonPortSerie IsNot Nothing AndAlso cbPortSerie.Items.Contains(MonPortSerie) Then

            cbPortSerie.SelectedItem = MonPortSerie

        ElseIf cbPortSerie.Items.Count > 0 Then

            ' sélectionne le premier element
            cbPortSerie.SelectedIndex = 0

        End If

    End Sub

    ''' <summary>
    ''' Pushes the saved settings into the controls. A saved port that is no longer listed falls
    ''' back to the first one, and Parse requires the stored address text to be a valid IP address.
    ''' </summary>
    Private Sub LireParametres()

        ' charge les paramètres
        With MesParametres

            ' initialise les valeurs
            If .UtiliserPortCom Then

                rbPortSerie.Checked = True

            Else

                rbAdresseIp.Checked = True

            End If

            ' port série
            If cbPortSerie.Items.Contains(.PortSerie) Then

                cbPortSerie.SelectedItem = .PortSerie

            Else

                ' selectionne le premier port serie
                If cbPortSerie.Items.Count > 0 Then

                    cbPortSerie.SelectedIndex = 0

                End If

            End If

            ' addresse ip
            ciAdresseIp.Value = Net.IPAddress.Parse(.AddresseIp)
            numPortLocal.Value = .PortLocal
            numPortDistant.Value = .PortDistant

            ' protocole
            cbProtocole.SelectedValue = .Protocole

        End With

    End Sub

    ''' <summary>
    ''' Copies the controls back into MesParametres and persists them. When no serial port is
    ''' selected, the previously saved port is kept.
    ''' </summary>
    Private Sub EcrireParametres()
        ' Enregistre les paramètres

        With MesParametres

            ' initialise les valeurs
            .UtiliserPortCom = rbPortSerie.Checked

            ' port série
            If cbPortSerie.SelectedItem IsNot Nothing Then

                .PortSerie = cbPortSerie.SelectedItem.ToString

            End If

            ' addresse ip
            .AddresseIp = ciAdresseIp.Value.ToString
            .PortLocal = CInt(numPortLocal.Value)
            .PortDistant = CInt(numPortDistant.Value)

            ' protocole
            .Protocole = CInt(cbProtocole.SelectedValue)

        End With

        ' sauvegarde les paramètres
        Parametres.EcrireParametres(MesParametres)

    End Sub

#End Region

#Region "Formulaire"

    ''' <summary>
    ''' Closing comes first so the port or socket is released, then the current control values are
    ''' saved.
    ''' </summary>
    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Ferme la connexion
        FermerConnexion()

        ' Sauvegarde les paramètres
        EcrireParametres()

    End Sub

#End Region

#Region "Connexion"

    ' Rafraichit les ports séries
    Private Sub btRafraichirPortSerie_Click(sender As Object, e As EventArgs) Handles btRafraichirPortSerie.Click

        ' affiche les ports séries
        AfficherPortSerie()

    End Sub

    ' Ouvre et ferme la connexion
    Private Sub btConnecter_Click(sender As Object, e As EventArgs) Handles btConnecter.Click

        ' Toggles the connection. If opening failed, Connecte is still False afterwards, so the
        ' enabling below reflects the real state.
        If Not Connecte Then

            ' Ouvre la connexion
            OuvrirConnexion()

        Else

            ' Ferme la connexion
            FermerConnexion()

        End If

        ' Change l'interface
        rbPortSerie.Enabled = Not Connecte
        ' Connection settings are locked while connected, which keeps rbPortSerie matching the
        ' transport that FermerConnexion and EnvoyerDonnees choose from it.
        cbPortSerie.Enabled = Not Connecte
        btRafraichirPortSerie.Enabled = Not Connecte
        rbAdresseIp.Enabled = Not Connecte
        ciAdresseIp.Enabled = Not Connecte
        lblPortLocal.Enabled = Not Connecte
        numPortLocal.Enabled = Not Connecte
        lblPortDistant.Enabled = Not Connecte
        numPortDistant.Enabled = Not Connecte
        lblProtocole.Enabled = Not Connecte
        cbProtocole.Enabled = Not Connecte

        ' The decoder, transponder and option groups work only while connected;
        ' ActiverBoutonsDecodeur further limits the passage buttons to a running chronometer.
        gbDecodeur.Enabled = Connecte
        gbTranspondeur.Enabled = Connecte
        gbOptions.Enabled = Connecte
        ActiverBoutonsDecodeur()

    End Sub

    ' Ouvre la connexion
    Private Sub OuvrirConnexion()

        Try

            ' rbPortSerie decides the transport. The UDP branch passes the local port, an empty
            ' string, and the remote address and port from the controls.
            If rbPortSerie.Checked Then

                ' With no listed port an exception is raised, so the Catch reports it and Connecte
                ' stays False.
                If cbPortSerie.SelectedItem IsNot Nothing Then

                    ' Configure le port serie
                    PortSerie.PortName = cbPortSerie.SelectedItem.ToString

                    ' Protocol values below 2 use 9600 baud and the rest use 19200; only value 0
                    ' uses two stop bits. For example, protocol 3 opens at 19200 baud with one
                    ' stop bit.
                    If CInt(cbProtocole.SelectedValue) < 2 Then
                        PortSerie.BaudRate = 9600
                    Else
                        PortSerie.BaudRate = 19200
                    End If

                    If CInt(cbProtocole.SelectedValue) = 0 Then
                        PortSerie.StopBits = StopBits.Two
                    Else
                        PortSerie.StopBits = StopBits.One
                    End If

                    ' Ouvre le port serie
                    PortSerie.Open()

                Else

                    ' Aucun port série n'est listé : la connexion échoue
                    Throw New ArgumentNullException(NameOf(PortSerie.PortName))

                End If

            Else

                ' Ouvre la connexion UDP
                ClientUdp.OuvrirConnexion(CInt(numPortLocal.Value), "", ciAdresseIp.Value.ToString(), CInt(numPortDistant.Value))

            End If

            ' Valide la connexion
            Connecte = True

            ' Change le Texte
            btConnecter.Text = lang.Deconnecter

        Catch ex As Exception

            ' Reached before Connecte is set, so a failed open leaves the form disconnected and
            ' shows a dialog.
            EcrireException(ex, True)

        End Try

    End Sub

    ' Ferme la connexion
    Private Sub FermerConnexion()

        ' Invalide la connexion
        Connecte = False

        ' mise à jour du texte
        btConnecter.Text = lang.Connecter

        ' The transport closed follows rbPortSerie, which cannot change while connected. Because
        ' Connecte was cleared above, EnvoyerDonnees drops the STOP frame that ArreterChronometre
        ' sends below.
        If rbPortSerie.Checked Then

            ' This guard matters because FormClosing also runs this path when no port was ever
            ' opened.
            If PortSerie.IsOpen Then

                ' ferme le port série
                PortSerie.Close()

            End If

        Else

            If ClientUdp IsNot Nothing Then

                ClientUdp.FermerConnexion()

            End If

        End If

        ' stop le simulateur
        ArreterChronometre()

    End Sub

#End Region

#Region "Reception de donnees Port Serie"

    ' Données recues port série
    Private Sub PortSerie_DataReceived(sender As Object, e As SerialDataReceivedEventArgs) Handles PortSerie.DataReceived

        ' This handler runs off the UI thread. The text is read here, and BeginInvoke queues
        ' DonneesRecue so that Buffer and the controls are used on the UI thread.
        Try

            ' délégué pour afficher les données recues
            Dim MonDelegue As DelegateDonneesRecue = AddressOf DonneesRecue

            ' affiche les données
            Me.BeginInvoke(MonDelegue, PortSerie.ReadExisting())

        Catch ex As Exception

            EcrireException(ex)

        End Try

    End Sub

#End Region

#Region "Reception des donnees Ip"

    ' Données recue UDP
    Private Sub ClientUdp_DataReceived(sender As Object, e As Syvivex.MyNetwork.IpEventArgs) Handles ClientUdp.DataReceived

        Try

            Dim MesDonnees As String
            Dim MonDelegue As DelegateDonneesRecue

            ' obtient les données
            MesDonnees = ClientUdp.ObtenirBufferClient(e.IpDistanteEndPoint)
            ClientUdp.SupprimerBufferClient(e.IpDistanteEndPoint)

            ' délégué pour afficher les données recues
            MonDelegue = AddressOf DonneesRecue

            ' affiche les données
            Me.BeginInvoke(MonDelegue, MesDonnees)

        Catch ex As Threading.ThreadAbortException

            ' ne fait rien

        Catch ex As Exception

            EcrireException(ex)

        End Try

    End Sub

#End Region

#Region "Analyse Trame"

    ''' <summary>
    ''' Appends the text and scans the whole buffer for commands. Each command is a character with
    ''' code 27 followed by: 7 for start, 19 then a backslash for stop, 18 for repeat, 17 for
    ''' acknowledge, or 5 for status. Index ends on the final character of the last command found.
    ''' For example, a buffer of a, b, 27, 7, c sets Index to 3 and starts the chronometer. When no
    ''' command is found, the buffer is kept whole.
    ''' </summary>
    Private Sub DonneesRecue(Chaine As String)

        Dim i As Integer
        Dim Index As Integer = -1

        Try

            Index = -1

            ' Ajoute les données au buffer
            Buffer.Append(Chaine)

            ' Recherche de STOP OU DEPART
            For i = 0 To Buffer.Length - 1

                'Recherche DEPART
                If Buffer(i) = ChrW(7) Then

                    ' A command character at position 0 has no preceding 27 in the buffer, so it
                    ' is not treated as a command.
                    If i > 0 Then

                        If Buffer(i - 1) = ChrW(27) Then

                            Index = i

                            ' A start received while already running is consumed without
                            ' restarting.
                            If DateDepart = Date.MinValue Then
                                DemarrerChronometre()
                            End If

                        End If

                    End If

                ElseIf Buffer(i) = "\"c Then

                    'Recherche STOP
                    If i > 1 Then

                        If Buffer(i - 1) = ChrW(19) Then

                            If Buffer(i - 2) = ChrW(27) Then

                                Index = i

                                ' Stop is acted on whether or not the chronometer is running.
                                ArreterChronometre()

                            End If

                        End If
                    End If

                ElseIf Buffer(i) = ChrW(18) Then

                    'Recherche REPETITION
                    If i > 0 Then

                        If Buffer(i - 1) = ChrW(27) Then

                            Index = i

                            ' Repeat and acknowledge are consumed but ignored unless the
                            ' chronometer is running with a queued passage. AckPassage needs a
                            ' non-empty queue because it removes index 0.
                            If DateDepart <> Date.MinValue Then

                                If Passages.Count <> 0 Then

                                    RepeterDernierPassage()

                                End If
                            End If
                        End If
                    End If

                ElseIf Buffer(i) = ChrW(17) Then

                    'Recherche ACC
                    If i > 0 Then

                        If Buffer(i - 1) = ChrW(27) Then

                            Index = i

                            If DateDepart <> Date.MinValue Then

                                If Passages.Count <> 0 Then

                                    AckPassage()

                                End If
                            End If
                        End If
                    End If

                ElseIf Buffer(i) = ChrW(5) Then

                    'Recherche Demande statut chronometre
                    If i > 0 Then

                        If Buffer(i - 1) = ChrW(27) Then

                            Index = i

                            ' Status is answered in every state; when stopped, the reported time
                            ' is zero.
                            StatutChronometre()

                        End If
                    End If
                End If

            Next


        Catch ex As Exception

            EcrireException(ex)
        Finally

            ' supprimer les données du buffer
            If Index <> -1 Then

                ' This runs even after an exception. It removes everything through the last
                ' command's final character, so in the earlier example only c remains; a partial
                ' sequence after it waits for the next call.
                Buffer.Remove(0, Index + 1)

            End If

        End Try

    End Sub

    ' Demarrer chronometre
    Private Sub DemarrerChronometre()

        ' demarre le chronomètre
        Timer.Start()

        ' Memorise la date du chronomètre
        DateDepart = Date.Now

        ' Vide le stack de passage
        Passages.Clear()

        ' Reports the start to the peer as DEPART_ followed by the local date as
        ' yyyy-MM-dd_HH:mm:ss and a newline. Any passages still queued were dropped just above.
        EnvoyerDonnees("DEPART_" & Date.Now.ToString("yyyy-MM-dd_HH:mm:ss") & vbNewLine)

        ' Active les boutons de passage
        ActiverBoutonsDecodeur()

    End Sub

    ' Arreter chronometre
    Private Sub ArreterChronometre()

        ' stop le chronomètre
        Timer.Stop()

        ' Memorise la date du chronomètre
        DateDepart = Date.MinValue

        ' Vide le stack de passage
        Passages.Clear()

        ' Vide le dernier passage
        DernierPassage = ""

        ' Timer_Tick cannot resend after this point, because the timer is stopped and
        ' DernierPassage is empty. The display is reset here because the stopped timer no longer
        ' refreshes it.
        lblChronometre.Text = "00:00'00" & ControlChars.Quote

        ' Cache le champ d'attente des Ack pour ne plus avoir a le dégrisé dans tous les cas
        lblAttenteAck.Visible = False

        ' Uses the same date format as the DEPART_ line.
        EnvoyerDonnees("STOP_" & Date.Now.ToString("yyyy-MM-dd_HH:mm:ss") & vbNewLine)

        ' Active les boutons de passage
        ActiverBoutonsDecodeur()

    End Sub

    ''' <summary>
    ''' The timer's Enabled flag serves as the running state, so passage buttons work only between a
    ''' start and a stop. Passage frames rely on this because they subtract DateDepart.
    ''' </summary>
    Private Sub ActiverBoutonsDecodeur()

        ' Active les boutons de passage du decodeur
        btSTA.Enabled = Timer.Enabled
        btBOX.Enabled = Timer.Enabled
        btManuel.Enabled = Timer.Enabled
        btCellule.Enabled = Timer.Enabled

        ' Repetteur
        cbBoucleDistant.Enabled = Timer.Enabled
        btBoucleDistant.Enabled = Timer.Enabled
        btManuelDistant.Enabled = Timer.Enabled
        btCelluleDistant.Enabled = Timer.Enabled

    End Sub

    'Envoyer status chronometre
    Private Sub StatutChronometre()
        Dim Heure As String
        Dim NiveauBruitSTAStr As String
        Dim NiveauBruitBOXStr As String
        Dim NiveauSTAStr As String
        Dim NiveauBOXStr As String
        Dim MesHeures As TimeSpan

        ' Formate et envoie le statut du chronometre
        NiveauBruitSTAStr = CInt(numBruitSTA.Value).ToString("D2")
        NiveauBruitBOXStr = CInt(numBruitBOX.Value).ToString("D2")
        NiveauSTAStr = CInt(numNiveauSTA.Value).ToString("D2")
        NiveauBOXStr = CInt(numNiveauBOX.Value).ToString("D2")

        ' Protocols 1 and 2 send the same status: time of day or elapsed time, then two noise
        ' values and two level values. Protocol 3 sends the time of day with a dd/MM/yy date and
        ' the two noise values. Value 0 sends nothing. For example, 12 min 34 s elapsed with
        ' values 5, 6, 7, 8 gives [00:12'34" 05 06 07 08].
        Select Case CInt(cbProtocole.SelectedValue)

            Case 0

            Case 1 ' Syvivex v2 (2003)

                If chkHeureJour.Checked Then

                    ' The backslashes in the custom format make the ' and " print literally, e.g.
                    ' 14:05'09".
                    Heure = Date.Now.ToString("HH:mm\'ss\" & ControlChars.Quote)

                Else

                    If DateDepart <> Date.MinValue Then

                        MesHeures = Date.Now.Subtract(DateDepart)

                        ' Uses the Hours component, which wraps to 0 after 24 hours of elapsed
                        ' time.
                        Heure = String.Format("{0:D2}:{1:D2}'{2:D2}" + ControlChars.Quote, MesHeures.Hours, MesHeures.Minutes, MesHeures.Seconds)

                    Else

                        Heure = "00:00'00" & ControlChars.Quote

                    End If
                End If

                EnvoyerDonnees("[" + Heure + " " + NiveauBruitSTAStr + " " + NiveauBruitBOXStr + " " + NiveauSTAStr + " " + NiveauBOXStr + "]" + vbNewLine)

            Case 2 ' Syvivex v3 (2009)

                If chkHeureJour.Checked Then

                    Heure = Date.Now.ToString("HH:mm\'ss\" & ControlChars.Quote)

                Else

                    If DateDepart <> Date.MinValue Then

                        MesHeures = Date.Now.Subtract(DateDepart)

                        Heure = String.Format("{0:D2}:{1:D2}'{2:D2}" + ControlChars.Quote, MesHeures.Hours, MesHeures.Minutes, MesHeures.Seconds)

                    Else

                        Heure = "00:00'00" & ControlChars.Quote

                    End If
                End If

                EnvoyerDonnees("[" + Heure + " " + NiveauBruitSTAStr + " " + NiveauBruitBOXStr + " " + NiveauSTAStr + " " + NiveauBOXStr + "]" + vbNewLine)

            Case 3 ' Syvivex Radio
                Heure = Date.Now.ToString("HH:mm\'ss\" & ControlChars.Quote & " dd/MM/yy")

                EnvoyerDonnees("[" + Heure + " " + NiveauBruitSTAStr + " " + NiveauBruitBOXStr + "]" + vbNewLine)

        End Select

    End Sub

    ' Répéte le dernier passage
    Private Sub RepeterDernierPassage()

        ' Sends nothing when no passage is pending, so Timer_Tick can call it on every repeat.
        If DernierPassage <> "" Then

            ' Envoie la commande de passage
            EnvoyerDonnees(DernierPassage)

        End If

    End Sub

    ' Enleve un paquet de la stack
    Private Sub AckPassage()

        ' Drops the acknowledged head; every caller ensures the list is not empty first.
        Passages.RemoveAt(0)

        ' A non-zero Count converts to True. For example, with three queued frames, an acknowledge
        ' leaves two, the new head is sent, and the five-second repeat restarts from now.
        If Passages.Count Then

            ' Heure du dernier passage
            DateDernierPassage = Date.Now

            ' Affiche l'attente de l'acquitement
            lblAttenteAck.Visible = True

            ' Envoie le passage suivant
            DernierPassage = Passages(0)

            ' Envoie la commande de passage
            RepeterDernierPassage()

        Else

            ' Invalide le dernier passage
            DateDernierPassage = Date.MinValue

            ' Cache l'attente de l'acquitement
            lblAttenteAck.Visible = False

        End If

    End Sub

    ' Envoie des données
    Private Sub EnvoyerDonnees(Chaine As String)

        ' Envoie des données séries ou IP
        If Connecte Then

            ' Sends only while connected, over the transport chosen by rbPortSerie. UDP text is
            ' encoded with Encodage and sent to the address and remote port currently shown in the
            ' controls.
            If rbPortSerie.Checked Then

                If PortSerie.IsOpen Then

                    ' Envoie la trame
                    PortSerie.Write(Chaine)

                End If

            Else

                ClientUdp.EnvoyerDonnees(Encodage.GetBytes(Chaine), New IPEndPoint(ciAdresseIp.Value, CInt(numPortDistant.Value)))

            End If
        End If

    End Sub

#End Region

#Region "Options"

    ' démarrer
    Private Sub btDemarrer_Click(sender As Object, e As EventArgs) Handles btDemarrer.Click

        ' Ignored while already running, so pressing start twice neither resets DateDepart nor
        ' clears the queue.
        If DateDepart = Date.MinValue Then

            DemarrerChronometre()

        End If

    End Sub

    ' arrêter
    Private Sub btArreter_Click(sender As Object, e As EventArgs) Handles btArreter.Click

        ' Stop is unconditional and resets the display and queue even when not running.
        ArreterChronometre()

    End Sub

#End Region

#Region "Envoie des passages"

    ''' <summary>
    ''' One handler serves every passage button. The sender picks the type field and the six-digit
    ''' group, and the protocol picks the frame layout. Every frame is queued in Passages, but only
    ''' one landing in an empty queue is sent at once.
    ''' </summary>
    Private Sub btSTA_Click(sender As Object, e As EventArgs) Handles btSTA.Click, btManuel.Click, btCellule.Click, btBoucleDistant.Click, btManuelDistant.Click, btCelluleDistant.Click, btBOX.Click
        Dim MonType As String
        Dim MaTrame As String
        Dim MonGroupe As String
        Dim Heure As String
        Dim NiveauBruitSTAStr As String
        Dim NiveauBruitBOXStr As String
        Dim NiveauStr As String
        Dim ReceptionStr As String
        Dim BatterieStr As String
        Dim MesHeures As TimeSpan
        Dim CheckSum As String

        ' Numbered passages use numNumero padded to six digits, so 42 gives 000042. The manual
        ' buttons use 000000 and the cell buttons use 000255.
        If sender Is btSTA Then

            MonType = btSTA.Text
            MonGroupe = CInt(numNumero.Value).ToString("D6")

        ElseIf sender Is btBOX Then

            MonType = btBOX.Text
            MonGroupe = CInt(numNumero.Value).ToString("D6")

        ElseIf sender Is btManuel Then

            MonType = "MAN"
            MonGroupe = "000000"

        ElseIf sender Is btCellule Then

            MonType = btSTA.Text
            MonGroupe = "000255"

        ElseIf sender Is btBoucleDistant Then

            ' The remote buttons take their type text from the selected loop item.
            MonType = cbBoucleDistant.SelectedItem.ToString()
            MonGroupe = CInt(numNumero.Value).ToString("D6")

        ElseIf sender Is btManuelDistant Then

            MonType = cbBoucleDistant.SelectedItem.ToString()
            MonGroupe = "000000"

        Else

            MonType = cbBoucleDistant.SelectedItem.ToString()
            MonGroupe = "000255"

        End If

        ' Uses two-digit padding as in StatutChronometre; the battery value is not padded.
        NiveauBruitSTAStr = CInt(numBruitSTA.Value).ToString("D2")
        NiveauBruitBOXStr = CInt(numBruitSTA.Value).ToString("D2")
        NiveauStr = CInt(numNiveau.Value).ToString("D2")
        ReceptionStr = CInt(numReception.Value).ToString("D2")
        BatterieStr = CInt(numBatterie.Value).ToString()

        ' Trame
        MaTrame = ""

        ' Protocol value 0 builds no frame, leaving MaTrame empty.
        Select Case CInt(cbProtocole.SelectedValue)

            Case 0

            ' Frame layout: <, type, group, time, level, reception and battery, each followed by a
            ' space. Then comes a four-digit checksum of everything after the <, including that
            ' last space, and finally > and a newline.
            Case 1 ' Syvivex V2 (2003)

                If chkHeureJour.Checked Then

                    Heure = Date.Now.ToString("HH:mm\'ss\" & ControlChars.Quote & "fff")

                Else

                    ' Elapsed time is measured from DateDepart, which is set because the buttons
                    ' are enabled only while running. For example, 1 h 2 min 3.045 s gives
                    ' 01:02'03"045.
                    MesHeures = Date.Now.Subtract(DateDepart)

                    Heure = String.Format("{0:D2}:{1:D2}'{2:D2}" + ControlChars.Quote + "{3:D3}", MesHeures.Hours, MesHeures.Minutes, MesHeures.Seconds, MesHeures.Milliseconds)

                End If

                ' Format la trame 
                MaTrame = "<" +
                           MonType + " " +
                           MonGroupe + " " +
                           Heure + " " +
                           NiveauStr + " " +
                           ReceptionStr + " " +
                           BatterieStr + " "

                ' Calcule le checksum
                CheckSum = CalculerCheckSum(MaTrame, 1, MaTrame.Length - 1).ToString("D4")

                ' Ajoute le checksum
                MaTrame = MaTrame + CheckSum + ">" + vbNewLine

            ' Uses the same layout and checksum as protocol 1.
            Case 2 ' Syvivex V3 (2009)

                If chkHeureJour.Checked Then

                    Heure = Date.Now.ToString("HH:mm\'ss\" & ControlChars.Quote & "fff")

                Else

                    MesHeures = Date.Now.Subtract(DateDepart)

                    Heure = String.Format("{0:D2}:{1:D2}'{2:D2}" + ControlChars.Quote + "{3:D3}", MesHeures.Hours, MesHeures.Minutes, MesHeures.Seconds, MesHeures.Milliseconds)

                End If

                ' Format la trame 
                MaTrame = "<" +
                           MonType + " " +
                           MonGroupe + " " +
                           Heure + " " +
                           NiveauStr + " " +
                           ReceptionStr + " " +
                           BatterieStr + " "

                ' Calcule le checksum
                CheckSum = CalculerCheckSum(MaTrame, 1, MaTrame.Length - 1).ToString("D4")

                ' Ajoute le checksum
                MaTrame = MaTrame + CheckSum + ">" + vbNewLine

            ' Radio frames use the time of day with a dd/MM/yy date. They put 0 0 right after the
            ' type with no space before the group, and carry no level field.
            Case 3 ' Syvivex Radio
                Heure = Date.Now.ToString("HH:mm\'ss\" & ControlChars.Quote & " dd/MM/yy")

                MaTrame = "<" +
                           MonType + "0 0" +
                           MonGroupe + " " +
                           Heure + " " +
                           ReceptionStr + " " +
                           BatterieStr + " "

                ' Calcule le checksum
                CheckSum = CalculerCheckSum(MaTrame, 1, MaTrame.Length - 1).ToString("D4")

                ' Ajoute le checksum
                MaTrame = MaTrame + CheckSum + ">" + vbNewLine

        End Select

        ' ajoute le passage
        Passages.Add(MaTrame)

        ' Later frames are sent by AckPassage once the frame ahead of them is acknowledged.
        If Passages.Count = 1 Then

            ' est le prochain passage
            DernierPassage = MaTrame

            ' envoie le dernier passage
            EnvoyerDonnees(MaTrame)

            ' Affiche l'attente de l'acquitement
            lblAttenteAck.Visible = True

            ' Heure du dernier passage
            DateDernierPassage = Date.Now

        End If

        ' incrémente le numéro
        If chkIncrementerNumero.Checked Then

            numNumero.Value += 1

        End If

        ' Without waiting, the head is acknowledged at once. With an otherwise empty queue, the
        ' frame is sent once and its repeat is cancelled; with older frames queued, the head is
        ' dropped and the next frame is sent.
        If Not chkAttenteAck.Checked Then

            ' Simule l'ACK
            AckPassage()

        End If

    End Sub

    ' Fait le total des characteres ascii
    Private Function CalculerCheckSum(Chaine As String, IndexDebut As Integer, IndexFin As Integer) As Integer
        ' Adds the Asc codes from IndexDebut to IndexFin inclusive. For example, "<AB " with 1 and
        ' 3 gives 65+66+32 = 163, formatted by the callers as 0163. D4 only pads, so a sum above
        ' 9999 prints five digits.
        Dim Result As Integer = 0

        ' fait la somme du numéro ascii des caractères
        For i = IndexDebut To IndexFin

            Result += Asc(Chaine(i))

        Next

        Return Result

    End Function

#End Region

#Region "Timer"

    ''' <summary>
    ''' Runs only while the chronometer is running: it refreshes the display and repeats the head
    ''' passage. For example, a frame sent at 10:00:00 and still unacknowledged is resent on the
    ''' first tick after 10:00:05.
    ''' </summary>
    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        Dim MesHeures As TimeSpan

        ' affiche l'heure ou le compteur
        If chkHeureJour.Checked Then
            lblChronometre.Text = Date.Now.ToString("HH:mm\'ss\" & ControlChars.Quote)

        Else
            MesHeures = Date.Now.Subtract(DateDepart)
            lblChronometre.Text = String.Format("{0:D2}:{1:D2}'{2:D2}" + ControlChars.Quote, MesHeures.Hours, MesHeures.Minutes, MesHeures.Seconds)

        End If

        ' Gere la repitition
        If DateDernierPassage <> Date.MinValue Then

            If Date.Now.Subtract(DateDernierPassage).TotalSeconds > 5 Then

                RepeterDernierPassage()

                ' Memorise la date du chronomètre
                DateDernierPassage = Date.Now

            End If
        End If

    End Sub

#End Region

#Region "Protocole"

    ' Active le protocole par défaut
    Private Sub cbProtocole_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbProtocole.SelectedValueChanged

        ' Does nothing while no protocol is selected, such as before the list is bound.
        If cbProtocole.SelectedValue Is Nothing Then Return

        ' Each protocol shows only the controls its frames use. Value 0 hides the remote loop
        ' buttons, the per-side levels and the time-of-day option. Values 1 and 2 show everything.
        ' Value 3 renames the buttons E and S and hides the manual, cell, remote and level
        ' controls.
        Select Case CInt(cbProtocole.SelectedValue)

            Case 0

                ' Trame STA et BOX
                btSTA.Text = "STA"
                btBOX.Text = "BOX"
                btManuel.Visible = True
                btCellule.Visible = True

                ' Decodeur
                cbBoucleDistant.Visible = False
                btBoucleDistant.Visible = False
                btManuelDistant.Visible = False
                btCelluleDistant.Visible = False

                ' Options
                lblNiveau.Visible = True
                numNiveau.Visible = True

                lblNiveauSTA.Visible = False
                numNiveauSTA.Visible = False

                lblNiveauBOX.Visible = False
                numNiveauBOX.Visible = False

                chkHeureJour.Visible = False

            Case 1

                ' Trame STA et BOX
                btSTA.Text = "STA"
                btBOX.Text = "BOX"
                btManuel.Visible = True
                btCellule.Visible = True

                ' Decodeur
                cbBoucleDistant.Visible = True
                btBoucleDistant.Visible = True
                btManuelDistant.Visible = True
                btCelluleDistant.Visible = True

                ' Options
                lblNiveau.Visible = True
                numNiveau.Visible = True

                lblNiveauSTA.Visible = True
                numNiveauSTA.Visible = True

                lblNiveauBOX.Visible = True
                numNiveauBOX.Visible = True

                chkHeureJour.Visible = True

            Case 2

                ' Trame STA et BOX
                btSTA.Text = "STA"
                btBOX.Text = "BOX"
                btManuel.Visible = True
                btCellule.Visible = True

                ' Decodeur
                cbBoucleDistant.Visible = True
                btBoucleDistant.Visible = True
                btManuelDistant.Visible = True
                btCelluleDistant.Visible = True

                ' Options
                lblNiveau.Visible = True
                numNiveau.Visible = True

                lblNiveauSTA.Visible = True
                numNiveauSTA.Visible = True

                lblNiveauBOX.Visible = True
                numNiveauBOX.Visible = True

                chkHeureJour.Visible = True

            Case 3

                ' Trame STA et BOX
                btSTA.Text = "E"
                btBOX.Text = "S"
                btManuel.Visible = False
                btCellule.Visible = False

                ' Decodeur
                cbBoucleDistant.Visible = False
                btBoucleDistant.Visible = False
                btManuelDistant.Visible = False
                btCelluleDistant.Visible = False

                ' Options
                lblNiveau.Visible = False
                numNiveau.Visible = False

                lblNiveauSTA.Visible = False
                numNiveauSTA.Visible = False

                lblNiveauBOX.Visible = False
                numNiveauBOX.Visible = False

                chkHeureJour.Visible = False

        End Select

        ' These labels are rebuilt after the switch so they quote the new button captions; for
        ' example, protocol 3 gives noise labels ending in (E) and (S).
        lblBruitSTA.Text = lang.Bruit + " (" + btSTA.Text + ")" + " :"
        lblBruitBOX.Text = lang.Bruit + " (" + btBOX.Text + ")" + " :"

        lblNiveauSTA.Text = lang.Niveau + " (" + btSTA.Text + ")" + " :"
        lblNiveauBOX.Text = lang.Niveau + " (" + btBOX.Text + ")" + " :"

    End Sub

#End Region

End Class
