Namespace MideVan03
    ''' <summary>
    ''' Folder paths. Only diroot and dirpro are read here: diroot is passed as the child's root
    ''' argument, and dirpro is the folder holding the executable.
    ''' </summary>
    <CLSCompliant(True)> _
    Public Class DatiCartelle
        Public lavoro As String
        Public diroot As String
        Public dirlav As String
        Public dirimp As String
        Public dirpro As String
        Public dirdri As String
        Public dircus As String
        Public dirhel As String
        Public dirman As String
        Public dirvid As String
        Public dirtmp As String
    End Class
End Namespace
