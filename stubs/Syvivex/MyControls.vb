' Stand-in for the maker's Syvivex.MyControls library, which no registry serves: only the members
' that DecoderSimulator calls.
Imports System.Net

Namespace MyControls

    ''' <summary>
    ''' Liste déroulante. Le texte d'information et les images restent désactivés tant que
    ''' ActiverTexteInformation et ImageList ne sont pas donnés.
    ''' </summary>
    Public Class ComboBox
        Inherits System.Windows.Forms.ComboBox

        Public Property ActiverTexteInformation As Boolean

        Public Property CouleurTexteInformation As Color

        Public Property ImageList As ImageList

        ' Couleur du texte de la liste
        Public Property CouleurTexte As Color
            Get
                Return ForeColor
            End Get
            Set(value As Color)
                ForeColor = value
            End Set
        End Property

        Public Shadows Property DoubleBuffered As Boolean
            Get
                Return MyBase.DoubleBuffered
            End Get
            Set(value As Boolean)
                MyBase.DoubleBuffered = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Champ d'une adresse IPv4, affichée sous la forme "000 . 000 . 000 . 000".
    ''' </summary>
    Public Class IpAddressControl
        Inherits TextBox

        ' Les flèches ne changent pas les octets tant que InterceptArrowKeys n'est pas donné
        Public Property InterceptArrowKeys As Boolean

        ' Adresse saisie ; Nothing affiche 000 . 000 . 000 . 000
        Public Property Value As IPAddress
            Get
                Dim MesOctets() As Byte = Array.ConvertAll(Text.Split("."c), Function(Octet) Byte.Parse(Octet.Trim()))
                Return New IPAddress(MesOctets)
            End Get
            Set(value As IPAddress)
                Dim MesOctets() As Byte = If(value, IPAddress.Any).GetAddressBytes()
                Text = String.Join(" . ", Array.ConvertAll(MesOctets, Function(Octet) Octet.ToString("D3")))
            End Set
        End Property

        Public Shadows Property DoubleBuffered As Boolean
            Get
                Return MyBase.DoubleBuffered
            End Get
            Set(value As Boolean)
                MyBase.DoubleBuffered = value
            End Set
        End Property

    End Class

    Namespace BoxItem

        ''' <summary>
        ''' Élément de liste : un Id (ValueMember) et le texte affiché (DisplayMember).
        ''' </summary>
        Public Class IntItem

            Public Property Id As Integer

            Public Property Valeur As String

            Public Sub New(Id As Integer, Valeur As String)
                Me.Id = Id
                Me.Valeur = Valeur
            End Sub

            Public Overrides Function ToString() As String
                Return Valeur
            End Function

        End Class

    End Namespace

End Namespace
