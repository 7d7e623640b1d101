Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Banc d'essai : FormMain affiché, ses paramètres dans un dossier propre au test, et le logiciel
''' de chronométrage joué sur un UdpClient de 127.0.0.1.
''' </summary>
Friend Class Banc
    Implements IDisposable

    Public Const PortLocal As Integer = 47100
    Public Const PortDistant As Integer = 47101

    Public ReadOnly Dossier As String
    Public Form As FormMain
    Public Logiciel As UdpClient

    ' Ouvre le programme sur les paramètres de Dossier, ou sur un dossier neuf
    Public Sub New(Optional Dossier As String = Nothing)
        Me.Dossier = If(Dossier, Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Me.Dossier)

        Form = New FormMain
        Form.Show()
        Pomper(100)
    End Sub

    ' Connecte le programme en UDP au logiciel, avec ce protocole
    Public Sub ConnecterUdp(Protocole As Integer, Optional AttenteAck As Boolean = True)
        Form.rbAdresseIp.Checked = True
        Form.ciAdresseIp.Value = IPAddress.Loopback
        Form.numPortLocal.Value = PortLocal
        Form.numPortDistant.Value = PortDistant
        Form.cbProtocole.SelectedValue = Protocole
        Form.chkAttenteAck.Checked = AttenteAck
        Logiciel = New UdpClient(New IPEndPoint(IPAddress.Loopback, PortDistant))
        Form.btConnecter.PerformClick()
    End Sub

    ' Le logiciel envoie ces octets dans un datagramme
    Public Sub Envoyer(ParamArray Octets() As Byte)
        Logiciel.Send(Octets, Octets.Length, New IPEndPoint(IPAddress.Loopback, PortLocal))
    End Sub

    ' Le logiciel démarre le chronomètre
    Public Sub Demarrer()
        Envoyer(27, 7)
        Assert.StartsWith("DEPART_", Recevoir())
    End Sub

    ' Prochaine trame reçue par le logiciel, Nothing si rien n'arrive avant le délai
    Public Function Recevoir(Optional Delai As Integer = 2000) As String
        Dim Fin As Date = Date.Now.AddMilliseconds(Delai)
        Dim MonEndPoint As IPEndPoint = Nothing

        Do While Date.Now < Fin
            Application.DoEvents()

            If Logiciel.Available > 0 Then Return Encoding.GetEncoding(1252).GetString(Logiciel.Receive(MonEndPoint))

            Thread.Sleep(5)
        Loop

        Return Nothing
    End Function

    ' Motif de l'heure de maintenant dans ce format, ou de la seconde d'avant
    Public Shared Function Heure(Format As String) As String
        Return "(" & Date.Now.AddSeconds(-1).ToString(Format) & "|" & Date.Now.ToString(Format) & ")"
    End Function

    ' Traite les messages de la fenêtre pendant ce délai
    Public Shared Sub Pomper(Delai As Integer)
        Dim Fin As Date = Date.Now.AddMilliseconds(Delai)

        Do While Date.Now < Fin
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
    End Sub

    ' Ferme la fenêtre, ce qui enregistre les paramètres
    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        Form.Dispose()
        Logiciel?.Close()
    End Sub

End Class
