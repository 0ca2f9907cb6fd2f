''' <summary>
''' Files of the catalogues (stratigraphies, SPT and CPT tests): one catalogue a file, written
''' and read as an XML object through XmlConv.
''' </summary>
Friend Module Ctl

    ''' <summary>Reads the catalogue in file nf into o.</summary>
    Public Sub Leggi(ByVal nf As String, ByVal o As CtlCatalogo)
        XmlConv.XmlFileApriOggetto(nf, o)
    End Sub

    ''' <summary>Writes o to file nf, creating or overwriting it.</summary>
    Public Sub Scrivi(ByVal nf As String, ByVal o As CtlCatalogo)
        XmlConv.XmlFileSalvaOggetto(nf, o)
    End Sub

    ''' <summary>
    ''' Replaces file nf with o: the catalogue is first written beside it and takes its place only
    ''' once complete, so a failed write leaves the old file as it was.
    ''' </summary>
    Public Sub Sostituisci(ByVal nf As String, ByVal o As CtlCatalogo)
        Dim tmp As String = nf & ".tmp"
        XmlConv.XmlFileSalvaOggetto(tmp, o)
        If System.IO.File.Exists(nf) Then System.IO.File.Delete(nf)
        System.IO.File.Move(tmp, nf)
    End Sub

End Module
