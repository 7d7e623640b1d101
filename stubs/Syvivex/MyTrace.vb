' Stand-in for the maker's Syvivex.MyTrace library, which no registry serves: only the members that
' DecoderSimulator calls.
Imports System.IO

Namespace MyTrace

    ''' <summary>
    ''' Journal des erreurs du programme, dans Trace.log du dossier des données d'application.
    ''' </summary>
    Public Class TraceApp

        ' Ajoute l'exception et sa pile d'appels au journal
        Public Shared Sub Ecrire(ex As Exception)
            Dim MonDossier As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.ProductName)

            Directory.CreateDirectory(MonDossier)
            File.AppendAllText(Path.Combine(MonDossier, "Trace.log"), Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & ex.ToString() & vbNewLine)
        End Sub

    End Class

End Namespace
