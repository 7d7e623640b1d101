Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Les paramètres du programme, gardés dans un fichier XML du dossier des données d'application
''' de l'utilisateur, et la liste des langues que les ressources lang fournissent.
''' </summary>
Public Class Parametres

#Region "Proprietes"

    ' Code de la langue de l'interface
    Public Property Langue As String = "fr"

    ' Connexion par le port série, sinon par UDP
    Public Property UtiliserPortCom As Boolean = True

    Public Property PortSerie As String = ""

    ' Par défaut, le logiciel de chronométrage est sur cette machine
    Public Property AddresseIp As String = "127.0.0.1"

    Public Property PortLocal As Integer = 2000

    Public Property PortDistant As Integer = 2001

    ' 1 à 3, l'Id des protocoles de cbProtocole
    Public Property Protocole As Integer = 1

#End Region

#Region "Langues"

    ' Codes des langues disponibles, dans l'ordre de ObtenirNomLangues
    Public Shared Function ObtenirLangues() As String()
        Return {"fr", "en"}
    End Function

    ' Noms des langues disponibles, dans l'ordre de ObtenirLangues
    Public Shared Function ObtenirNomLangues() As String()
        Return {"Français", "English"}
    End Function

#End Region

#Region "Lecture et ecriture"

    ' Chemin du fichier des paramètres
    Private Shared Function ObtenirFichier() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "DecoderSimulator", "Parametres.xml")
    End Function

    ' Lit les paramètres enregistrés, ou ceux par défaut
    Public Shared Function LireParametres() As Parametres

        Try

            Using MonFichier As New FileStream(ObtenirFichier(), FileMode.Open, FileAccess.Read)
                Return CType(New XmlSerializer(GetType(Parametres)).Deserialize(MonFichier), Parametres)
            End Using

        Catch ex As Exception

            ' Aucun paramètre enregistré ou fichier illisible
            Return New Parametres

        End Try

    End Function

    ' Enregistre les paramètres
    Public Shared Sub EcrireParametres(MesParametres As Parametres)

        Directory.CreateDirectory(Path.GetDirectoryName(ObtenirFichier()))

        Using MonFichier As New FileStream(ObtenirFichier(), FileMode.Create, FileAccess.Write)
            Call New XmlSerializer(GetType(Parametres)).Serialize(MonFichier, MesParametres)
        End Using

    End Sub

#End Region

End Class
