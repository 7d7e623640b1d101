Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets

Public Class ConnexionTests

    <Fact>
    Public Sub LesParametresSontRelusAuDemarrageSuivant()
        Dim Dossier As String

        Using MonBanc As New Banc
            Dossier = MonBanc.Dossier
            ' Item 1 is "en", the second code that ObtenirLangues returns. Leaving the Using
            ' closes the form, and that saves these choices under Dossier.
            MonBanc.Form.tsmiLangue.DropDownItems(1).PerformClick()
            MonBanc.Form.rbAdresseIp.Checked = True
            MonBanc.Form.ciAdresseIp.Value = IPAddress.Parse("127.0.0.2")
            MonBanc.Form.numPortLocal.Value = 3001
            MonBanc.Form.numPortDistant.Value = 3002
            MonBanc.Form.cbProtocole.SelectedValue = 3
        End Using

        ' Banc(Dossier) points XDG_CONFIG_HOME at the same folder again, so LireParametres finds
        ' the Parametres.xml written by the first run.
        Using MonBanc As New Banc(Dossier)
            Assert.Equal("Connection", MonBanc.Form.gbConnexion.Text)
            Assert.True(MonBanc.Form.rbAdresseIp.Checked)
            Assert.Equal("127.0.0.2", MonBanc.Form.ciAdresseIp.Value.ToString())
            Assert.Equal(3001D, MonBanc.Form.numPortLocal.Value)
            Assert.Equal(3002D, MonBanc.Form.numPortDistant.Value)
            Assert.Equal(3, CInt(MonBanc.Form.cbProtocole.SelectedValue))
        End Using

        ' Un fichier illisible redonne les paramètres par défaut
        File.WriteAllText(Path.Combine(Dossier, "DecoderSimulator", "Parametres.xml"), "<Parametres")
        Using MonBanc As New Banc(Dossier)
            Assert.Equal("Connexion", MonBanc.Form.gbConnexion.Text)
            Assert.True(MonBanc.Form.rbPortSerie.Checked)
            Assert.Equal("127.0.0.1", MonBanc.Form.ciAdresseIp.Value.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub LeMenuLangueTraduitLaFenetre()
        Using MonBanc As New Banc
            ' Cast is lazy, so both Select and Last read the menu items as they are at that
            ' moment.
            Dim MesLangues = MonBanc.Form.tsmiLangue.DropDownItems.Cast(Of ToolStripItem)()

            ' The menu items carry the codes in ObtenirLangues order, so Last() is English.
            Assert.Equal({"fr", "en"}, MesLangues.Select(Function(Item) Item.Tag.ToString()))
            Assert.Equal("Décodeur", MonBanc.Form.gbDecodeur.Text)

            MesLangues.Last().PerformClick()

            Assert.Equal("Decoder", MonBanc.Form.gbDecodeur.Text)
            Assert.Equal("Connect", MonBanc.Form.btConnecter.Text)
            Assert.Equal("Noise (STA) :", MonBanc.Form.lblBruitSTA.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConnecterPuisDeconnecterEnUdp()
        Using MonBanc As New Banc
            MonBanc.ConnecterUdp(1)

            Assert.True(MonBanc.Form.Connecte)
            Assert.Equal("Déconnecter", MonBanc.Form.btConnecter.Text)
            Assert.True(MonBanc.Form.gbDecodeur.Enabled)
            Assert.False(MonBanc.Form.numPortLocal.Enabled)

            ' The same button disconnects once its text has switched to Déconnecter.
            MonBanc.Form.btConnecter.PerformClick()

            Assert.False(MonBanc.Form.Connecte)
            Assert.False(MonBanc.Form.gbDecodeur.Enabled)
            Assert.True(MonBanc.Form.numPortLocal.Enabled)
            ' Le port local est libéré
            Using New UdpClient(New IPEndPoint(IPAddress.Any, Banc.PortLocal))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub UneConnexionQuiEchoueLaisseLeProgrammeDeconnecte()
        Using MonBanc As New Banc
            ' Ferme la boite de message de l'erreur
            Dim Fermeur As New Timer With {.Interval = 200}
            ' Every 200 ms this closes any open window other than the main form. That way an error
            ' dialog opened by PerformClick cannot block the test while it waits.
            AddHandler Fermeur.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(Fenetre) Fenetre IsNot MonBanc.Form).ToList().ForEach(Sub(Fenetre) Fenetre.Close())
            Fermeur.Start()

            MonBanc.Form.rbAdresseIp.Checked = True
            ' 300 does not fit in a byte, so Byte.Parse in IpAddressControl.Value throws and the
            ' connection attempt fails.
            MonBanc.Form.ciAdresseIp.Text = "300 . 000 . 000 . 001"
            MonBanc.Form.btConnecter.PerformClick()

            Assert.False(MonBanc.Form.Connecte)
            Assert.Equal("Connecter", MonBanc.Form.btConnecter.Text)
            Assert.True(MonBanc.Form.numPortLocal.Enabled)
            Assert.False(MonBanc.Form.gbDecodeur.Enabled)

            ' Port série choisi sans aucun port listé
            MonBanc.Form.rbPortSerie.Checked = True
            ' With the list emptied, no serial port is selected, which forces the second failure.
            MonBanc.Form.cbPortSerie.Items.Clear()
            MonBanc.Form.btConnecter.PerformClick()
            ' The timer is stopped only after both failed connections have had their dialogs
            ' closed.
            Fermeur.Stop()

            Assert.False(MonBanc.Form.Connecte)
            Assert.False(MonBanc.Form.gbDecodeur.Enabled)
        End Using
    End Sub

    ' Le test tourne sous stubs/serial/cable, qui donne le bout du logiciel dans SERIE_LOGICIEL
    <Fact>
    Public Sub EchangeSurLePortSerie()
        ' Both ends are disposed by the Using block, so the form's port and the software's port
        ' are closed even when an assertion fails.
        Using MonBanc As New Banc, Logiciel As New SerialPort(Environment.GetEnvironmentVariable("SERIE_LOGICIEL"))
            Logiciel.Open()
            MonBanc.Form.cbPortSerie.Items.Clear()
            MonBanc.Form.btRafraichirPortSerie.PerformClick()
            ' Clearing the list first proves that the refresh button rebuilt it from the ports the
            ' machine lists.
            Assert.Contains("/dev/ttyUSB9", MonBanc.Form.cbPortSerie.Items.Cast(Of String)())

            MonBanc.Form.rbPortSerie.Checked = True
            MonBanc.Form.cbPortSerie.SelectedItem = "/dev/ttyUSB9"
            MonBanc.Form.cbProtocole.SelectedValue = 1
            MonBanc.Form.btConnecter.PerformClick()
            Assert.True(MonBanc.Form.PortSerie.IsOpen)
            Assert.Equal(9600, MonBanc.Form.PortSerie.BaudRate)

            Logiciel.Write(ChrW(27) & ChrW(7))
            Assert.StartsWith("DEPART_", LireSerie(Logiciel))

            MonBanc.Form.btSTA.PerformClick()
            ' No number was set, so the first passage is 000001. Acknowledgement waiting stays at
            ' the form's default, which keeps lblAttenteAck shown.
            Assert.StartsWith("<STA 000001 ", LireSerie(Logiciel))
            Assert.True(MonBanc.Form.lblAttenteAck.Visible)

            Logiciel.Write(ChrW(27) & ChrW(17))
            ' The stub port raises DataReceived from a thread that polls every 10 ms. Pumping for
            ' 500 ms lets the form handle ESC 17, the acknowledgement.
            Banc.Pomper(500)
            Assert.False(MonBanc.Form.lblAttenteAck.Visible)
        End Using
    End Sub

    ' Ligne suivante reçue par le logiciel sur le port série
    Private Function LireSerie(Logiciel As SerialPort) As String
        Dim Ligne As String = ""
        Dim Fin As Date = Date.Now.AddSeconds(2)

        ' The loop reads until a CRLF arrives or two seconds pass. On timeout it returns the
        ' partial text or "", so StartsWith fails instead of hanging.
        Do While Date.Now < Fin AndAlso Not Ligne.EndsWith(vbNewLine)
            Banc.Pomper(20)
            If Logiciel.BytesToRead > 0 Then Ligne &= Logiciel.ReadExisting()
        Loop

        Return Ligne
    End Function

    <Fact>
    Public Sub LeProtocoleRadioChangeLesBoutons()
        Using MonBanc As New Banc
            ' The protocol change applies without connecting. Protocol 3 renames the buttons E and
            ' S and hides the manual, remote loop and level controls.
            MonBanc.Form.cbProtocole.SelectedValue = 3

            Assert.Equal("E", MonBanc.Form.btSTA.Text)
            Assert.Equal("S", MonBanc.Form.btBOX.Text)
            Assert.Equal("Bruit (E) :", MonBanc.Form.lblBruitSTA.Text)
            Assert.False(MonBanc.Form.btManuel.Visible)
            Assert.False(MonBanc.Form.cbBoucleDistant.Visible)
            Assert.False(MonBanc.Form.numNiveau.Visible)

            MonBanc.Form.cbProtocole.SelectedValue = 2

            Assert.Equal("STA", MonBanc.Form.btSTA.Text)
            Assert.True(MonBanc.Form.btManuel.Visible)
            Assert.True(MonBanc.Form.cbBoucleDistant.Visible)
            Assert.True(MonBanc.Form.numNiveau.Visible)
        End Using
    End Sub

End Class
