Namespace My.Resources

    ''' <summary>
    ''' Ressources de l'application : le gestionnaire de ressources et l'image du bouton de
    ''' rafraichissement des ports séries.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        ' Gestionnaire des ressources de l'application
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("DecoderSimulator.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ' Image du bouton de rafraichissement des ports séries
        Friend ReadOnly Property Rafraichir16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Rafraichir16x16"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
