Imports System.Text.RegularExpressions

Public Class PassagesTests

    ' Vérifie la forme de la trame et son checksum : la somme des codes des caractères entre "<" et
    ' le checksum, sur quatre chiffres
    Private Sub VerifierTrame(Forme As String, Trame As String)
        Assert.Matches("^<" & Forme & " (\d{4})>\r\n$", Trame)
        ' The substring skips the leading "<" and the trailing "NNNN>" plus CRLF (7 characters),
        ' but it keeps the space before the checksum. For "<AB 0163>" + CRLF, it sums "AB ": 65 +
        ' 66 + 32 = 163, which gives 0163.
        Dim Somme As Integer = Trame.Substring(1, Trame.Length - 8).Sum(Function(Caractere) AscW(Caractere))
        Assert.Equal(Somme.ToString("D4"), Regex.Match(Trame, "(\d{4})>").Groups(1).Value)
    End Sub

    <Fact>
    Public Sub LesPassagesSuiventLeProtocole()
        ' Protocols 1 and 2 share one frame format. A new Banc for each one rebinds the fixed
        ' ports.
        For Each Protocole In {1, 2}
            Using MonBanc As New Banc
                ' With no acknowledgement awaited, the STA and BOX frames go out back to back.
                MonBanc.ConnecterUdp(Protocole, AttenteAck:=False)
                MonBanc.Form.numNumero.Value = 123
                MonBanc.Form.numNiveau.Value = 12
                MonBanc.Form.numReception.Value = 34
                MonBanc.Form.numBatterie.Value = 2
                MonBanc.Demarrer()

                ' Sans attente de l'acquittement, les passages partent l'un après l'autre
                MonBanc.Form.btSTA.PerformClick()
                MonBanc.Form.btBOX.PerformClick()
                ' The time field is the elapsed time plus three millisecond digits. It is followed
                ' by level 12, reception 34 and battery 2.
                VerifierTrame("STA 000123 00:00'0\d""\d{3} 12 34 2", MonBanc.Recevoir())
                VerifierTrame("BOX 000123 00:00'0\d""\d{3} 12 34 2", MonBanc.Recevoir())

                MonBanc.Form.btManuel.PerformClick()
                ' The manual passage uses number 000000 and the cell passage uses 000255. .{12}
                ' accepts any 12-character time.
                VerifierTrame("MAN 000000 .{12} 12 34 2", MonBanc.Recevoir())
                MonBanc.Form.btCellule.PerformClick()
                VerifierTrame("STA 000255 .{12} 12 34 2", MonBanc.Recevoir())

                MonBanc.Form.cbBoucleDistant.SelectedValue = 3
                MonBanc.Form.btBoucleDistant.PerformClick()
                ' Remote loop 3 appears as B03 in place of the STA or BOX name.
                VerifierTrame("B03 000123 .{12} 12 34 2", MonBanc.Recevoir())
                MonBanc.Form.btManuelDistant.PerformClick()
                VerifierTrame("B03 000000 .{12} 12 34 2", MonBanc.Recevoir())
                MonBanc.Form.btCelluleDistant.PerformClick()
                VerifierTrame("B03 000255 .{12} 12 34 2", MonBanc.Recevoir())
            End Using
        Next

        Using MonBanc As New Banc
            ' Protocol 3 has no level field and uses E0/S0 with a seven-digit number.
            MonBanc.ConnecterUdp(3, AttenteAck:=False)
            MonBanc.Form.numNumero.Value = 123
            MonBanc.Form.numReception.Value = 34
            MonBanc.Form.numBatterie.Value = 2
            MonBanc.Demarrer()

            MonBanc.Form.btSTA.PerformClick()
            Dim Trame As String = MonBanc.Recevoir()
            VerifierTrame("E0 0000123 " & Banc.Heure("HH:mm\'ss\"" dd/MM/yy") & " 34 2", Trame)
            MonBanc.Form.btBOX.PerformClick()
            ' The 18 characters are HH:mm'ss" (9), a space (1) and dd/MM/yy (8).
            VerifierTrame("S0 0000123 .{18} 34 2", MonBanc.Recevoir())
        End Using
    End Sub

    <Fact>
    Public Sub LesPassagesAttendentLeurAcquittement()
        Using MonBanc As New Banc
            MonBanc.ConnecterUdp(1)
            MonBanc.Form.chkIncrementerNumero.Checked = True
            MonBanc.Demarrer()

            MonBanc.Form.btSTA.PerformClick()
            Dim Premier As String = MonBanc.Recevoir()
            Assert.StartsWith("<STA 000001 ", Premier)
            ' With chkIncrementerNumero checked, the number moves from 1 to 2 once the first
            ' passage is sent.
            Assert.Equal(2D, MonBanc.Form.numNumero.Value)
            Assert.True(MonBanc.Form.lblAttenteAck.Visible)

            ' Le second attend l'acquittement du premier
            MonBanc.Form.btSTA.PerformClick()
            Assert.Null(MonBanc.Recevoir(300))

            ' ESC 18 makes the form send the pending frame again, unchanged.
            MonBanc.Envoyer(27, 18)
            Assert.Equal(Premier, MonBanc.Recevoir())

            ' ESC 17 acknowledges the first frame, which releases the queued second one.
            MonBanc.Envoyer(27, 17)
            Assert.StartsWith("<STA 000002 ", MonBanc.Recevoir())

            MonBanc.Envoyer(27, 17)
            ' An acknowledgement with nothing pending sends nothing and hides the waiting label.
            Assert.Null(MonBanc.Recevoir(300))
            Assert.False(MonBanc.Form.lblAttenteAck.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub UnPassageNonAcquitteEstRenvoyeApresCinqSecondes()
        Using MonBanc As New Banc
            MonBanc.ConnecterUdp(1)
            MonBanc.Demarrer()

            MonBanc.Form.btSTA.PerformClick()
            Dim Passage As String = MonBanc.Recevoir()

            Assert.Null(MonBanc.Recevoir(4500))
            ' Silence through 4.5 s, then the same frame within the next 1.5 s, places the resend
            ' between 4.5 and 6 seconds.
            Assert.Equal(Passage, MonBanc.Recevoir(1500))
        End Using
    End Sub

End Class
