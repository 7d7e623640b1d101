' Stand-in for the maker's Syvivex.MyNetwork library, which no registry serves: only the members
' that DecoderSimulator calls.
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading

Namespace MyNetwork

    ''' <summary>
    ''' Port série qui lève lui-même DataReceived quand des octets arrivent, car le port série de
    ''' Mono ne le lève jamais.
    ''' </summary>
    Public Class SerialPort
        Inherits System.IO.Ports.SerialPort

        Public Shadows Event DataReceived(sender As Object, e As SerialDataReceivedEventArgs)

        ' Noms des ports séries de la machine
        Public Shared Function PortsDisponibles(Trier As Boolean) As String()
            Dim MesPorts() As String = GetPortNames()

            If Trier Then Array.Sort(MesPorts)

            Return MesPorts
        End Function

        ' Ouvre le port et surveille l'arrivée des octets
        Public Shadows Sub Open()
            MyBase.Open()

            Dim MonThread As New Thread(AddressOf Surveiller) With {.IsBackground = True}
            MonThread.Start()
        End Sub

        ' Lève DataReceived tant que des octets attendent d'être lus, jusqu'à la fermeture du port
        Private Sub Surveiller()
            Dim MonEvenement = CType(Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Object() {SerialData.Chars}, Nothing), SerialDataReceivedEventArgs)

            Try
                Do While IsOpen
                    If BytesToRead > 0 Then RaiseEvent DataReceived(Me, MonEvenement)

                    Thread.Sleep(10)
                Loop
            Catch ex As InvalidOperationException
                ' Port fermé pendant la lecture
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Arguments de ClientUdp.DataReceived : le point de terminaison qui a envoyé les données.
    ''' </summary>
    Public Class IpEventArgs
        Inherits EventArgs

        Public Property IpDistanteEndPoint As IPEndPoint

        Public Sub New(IpDistanteEndPoint As IPEndPoint)
            Me.IpDistanteEndPoint = IpDistanteEndPoint
        End Sub

    End Class

    ''' <summary>
    ''' Client UDP : reçoit sur un fil d'exécution de fond, garde les données reçues de chaque point
    ''' de terminaison distant, un caractère par octet, et lève DataReceived à chaque datagramme.
    ''' </summary>
    Public Class ClientUdp

        Public Event DataReceived(sender As Object, e As IpEventArgs)

        Private MonClient As UdpClient

        Private MonThread As Thread

        Private ReadOnly MesBuffers As New Dictionary(Of IPEndPoint, StringBuilder)

        ' Ouvre le port local ; IpLocale "" écoute sur toutes les adresses. Le point distant est
        ' donné à chaque envoi.
        Public Sub OuvrirConnexion(PortLocal As Integer, IpLocale As String, IpDistante As String, PortDistant As Integer)
            MonClient = New UdpClient(New IPEndPoint(If(IpLocale = "", IPAddress.Any, IPAddress.Parse(IpLocale)), PortLocal))

            MonThread = New Thread(AddressOf Recevoir) With {.IsBackground = True}
            MonThread.Start(MonClient)
        End Sub

        ' Ferme le port local et termine la réception
        Public Sub FermerConnexion()
            Dim MonAncienClient As UdpClient = MonClient

            If MonAncienClient Is Nothing Then Return

            MonClient = Nothing
            MonAncienClient.Close()
            MonThread.Join(1000)

            SyncLock MesBuffers
                MesBuffers.Clear()
            End SyncLock
        End Sub

        Public Sub EnvoyerDonnees(Donnees() As Byte, IpDistanteEndPoint As IPEndPoint)
            MonClient.Send(Donnees, Donnees.Length, IpDistanteEndPoint)
        End Sub

        ' Données reçues d'un point distant et pas encore supprimées
        Public Function ObtenirBufferClient(IpDistanteEndPoint As IPEndPoint) As String
            SyncLock MesBuffers
                If Not MesBuffers.ContainsKey(IpDistanteEndPoint) Then Return ""

                Return MesBuffers(IpDistanteEndPoint).ToString()
            End SyncLock
        End Function

        Public Sub SupprimerBufferClient(IpDistanteEndPoint As IPEndPoint)
            SyncLock MesBuffers
                MesBuffers.Remove(IpDistanteEndPoint)
            End SyncLock
        End Sub

        ' Reçoit les datagrammes jusqu'à la fermeture de ce client
        Private Sub Recevoir(Client As Object)
            Dim MonClientEcoute As UdpClient = CType(Client, UdpClient)
            Dim MonEndPoint As IPEndPoint = Nothing
            Dim MesOctets() As Byte

            Do While MonClient Is MonClientEcoute
                Try
                    MesOctets = MonClientEcoute.Receive(MonEndPoint)
                Catch ex As SocketException
                    Continue Do
                Catch ex As ObjectDisposedException
                    Exit Do
                End Try

                SyncLock MesBuffers
                    If Not MesBuffers.ContainsKey(MonEndPoint) Then MesBuffers(MonEndPoint) = New StringBuilder

                    For Each Octet As Byte In MesOctets
                        MesBuffers(MonEndPoint).Append(ChrW(Octet))
                    Next
                End SyncLock

                RaiseEvent DataReceived(Me, New IpEventArgs(MonEndPoint))
            Loop
        End Sub

    End Class

End Namespace
