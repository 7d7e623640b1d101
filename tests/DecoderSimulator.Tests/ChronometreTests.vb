Public Class ChronometreTests

    ''' <summary>
    ''' This is the tail every DEPART and STOP frame must end with: an underscore, a yyyy-MM-dd
    ''' date, another underscore, an hh:mm:ss time, then CRLF at the very end.
    ''' </summary>
    Private Const TrameDate As String = "_\d{4}-\d\d-\d\d_\d\d:\d\d:\d\d\r\n$"

    <Fact>
    Public Sub LeLogicielDemarreEtArreteLeChronometre()
        Using MonBanc As New Banc
            MonBanc.ConnecterUdp(1)

            ' Un code sans échappement devant ne fait rien
            MonBanc.Envoyer(AscW("A"c), 7)
            ' A 500 ms wait that returns Nothing proves no frame was sent, because 65 ("A") is not
            ' the escape byte 27 that must come before the command 7.
            Assert.Null(MonBanc.Recevoir(500))
            Assert.False(MonBanc.Form.Timer.Enabled)

            ' Une commande coupée en deux datagrammes compte
            MonBanc.Envoyer(27)
            ' The lone 27 from the first datagram must stay buffered on the form's side until the
            ' 7 arrives, or no DEPART would follow.
            MonBanc.Envoyer(7)
            Assert.Matches("^DEPART" & TrameDate, MonBanc.Recevoir())
            Assert.True(MonBanc.Form.btSTA.Enabled)

            ' The extra backslash byte after ESC 19 must not stop the STOP frame from being sent.
            MonBanc.Envoyer(27, 19, AscW("\"c))
            Assert.Matches("^STOP" & TrameDate, MonBanc.Recevoir())
            Assert.False(MonBanc.Form.Timer.Enabled)
            Assert.False(MonBanc.Form.btSTA.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LesBoutonsDemarrentEtArretentLeChronometre()
        Using MonBanc As New Banc
            MonBanc.ConnecterUdp(1)

            MonBanc.Form.btDemarrer.PerformClick()
            Assert.Matches("^DEPART" & TrameDate, MonBanc.Recevoir())
            Assert.True(MonBanc.Form.btSTA.Enabled)

            ' Démarrer pendant que le chronomètre tourne est ignoré
            MonBanc.Form.btDemarrer.PerformClick()
            ' A 300 ms silence shows the second click sent no new DEPART.
            Assert.Null(MonBanc.Recevoir(300))

            MonBanc.Form.btArreter.PerformClick()
            Assert.Matches("^STOP" & TrameDate, MonBanc.Recevoir())
            Assert.False(MonBanc.Form.btSTA.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LeStatutSuitLeProtocole()
        Using MonBanc As New Banc
            MonBanc.ConnecterUdp(1)
            MonBanc.Form.numBruitSTA.Value = 5
            MonBanc.Form.numBruitBOX.Value = 7
            MonBanc.Form.numNiveauSTA.Value = 40
            MonBanc.Form.numNiveauBOX.Value = 41

            ' Chronomètre arrêté
            MonBanc.Envoyer(27, 5)
            ' The stopped chronometer reports 00:00'00", followed by the two noise values and then
            ' the two level values, each padded to two digits (5 becomes 05).
            Assert.Equal("[00:00'00"" 05 07 40 41]" & vbNewLine, MonBanc.Recevoir())

            ' Heure du jour
            MonBanc.Form.chkHeureJour.Checked = True
            MonBanc.Envoyer(27, 5)
            Dim Statut As String = MonBanc.Recevoir()
            ' Banc.Heure accepts the current second or the one before. A status taken at 10:15'00"
            ' still matches if the send happened at 10:14'59".
            Assert.Matches("^\[" & Banc.Heure("HH:mm\'ss\""") & " 05 07 40 41\]\r\n$", Statut)
            ' This is unchecked again so that the next statuses carry the elapsed time instead of
            ' the time of day.
            MonBanc.Form.chkHeureJour.Checked = False

            ' Chronomètre en marche
            MonBanc.Form.cbProtocole.SelectedValue = 2
            MonBanc.Demarrer()
            MonBanc.Envoyer(27, 5)
            ' About a second after Demarrer, the elapsed time is still under ten seconds, hence
            ' 0\d.
            Assert.Matches("^\[00:00'0\d"" 05 07 40 41\]\r\n$", MonBanc.Recevoir())

            MonBanc.Form.cbProtocole.SelectedValue = 3
            MonBanc.Envoyer(27, 5)
            Statut = MonBanc.Recevoir()
            ' Protocol 3 sends the time of day with a dd/MM/yy date, even though chkHeureJour is
            ' off. It drops the two level values.
            Assert.Matches("^\[" & Banc.Heure("HH:mm\'ss\"" dd/MM/yy") & " 05 07\]\r\n$", Statut)
        End Using
    End Sub

End Class
