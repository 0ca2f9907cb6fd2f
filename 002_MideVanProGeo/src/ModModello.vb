Imports System.Xml

''' <summary>
''' Base of every model (ModCarTer, ModSuperFond, ...): data, options and results, the
''' calculation, the drawing, the report and the XML form of the model.
''' </summary>
<Serializable()>
Public MustInherit Class ModModello
    Implements ICloneable, IXmlConvertibile

    Private m_des As String = String.Empty

    ''' <summary>
    ''' Fields common to all models (the description), written by the derived class as a child
    ''' element of its own XML element. It reads and writes the fields of the model it belongs to.
    ''' </summary>
    Public NotInheritable Class Campi
        Implements IXmlConvertibile

        Private ReadOnly m_mod As ModModello

        Friend Sub New(ByVal m As ModModello)
            m_mod = m
        End Sub

        Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("ModModello", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("descrizione", ns_uri, m_mod.m_des)
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModModello" Then Throw New ErrXmlConvNomeElementoException("ModModello", rdr.LocalName)
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModModello", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModModello", rdr.Value)
            If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "descrizione" Then Throw New ErrXmlConvAttributoMancanteException("ModModello", "descrizione")
            m_mod.m_des = rdr.Value
            ' Leaves the reader on the node after the element.
            rdr.Skip()
        End Sub

        ''' <summary>
        ''' Gives the fields their defaults, for files written before the fields existed.
        ''' </summary>
        Public Sub Reimposta()
            m_mod.m_des = String.Empty
        End Sub
    End Class

    Protected Sub New()
    End Sub

    Public Property Descrizione() As String
        Get
            Return m_des
        End Get
        Set(ByVal value As String)
            m_des = If(value, String.Empty)
        End Set
    End Property

#Region "Calcolo"

    Protected MustOverride ReadOnly Property DatiCalcolo() As ModDati
    Protected MustOverride ReadOnly Property OpzioniCalcolo() As ModOpzioni
    Protected MustOverride ReadOnly Property RisultatiCalcolo() As ModRisultati

    ''' <summary>
    ''' Computes the results from data and options, which are checked first; the results are valid
    ''' only when True is returned.
    ''' </summary>
    Public Function Calcola() As Boolean
        Return Calcola(Nothing)
    End Function

    ''' <summary>
    ''' As Calcola(), reporting the problems of data, options and calculation to eer (which may be
    ''' Nothing).
    ''' </summary>
    Public Function Calcola(ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim cnt As New ModContaErrori(eer)
        RisultatiCalcolo.Invalida()
        If DatiCalcolo.Controlla(cnt) + OpzioniCalcolo.Controlla(cnt) > 0 Then Return False
        If Not EseguiCalcolo(cnt) Then Return False
        RisultatiCalcolo.Convalida()
        Return True
    End Function

    Protected MustOverride Function EseguiCalcolo(ByVal eer As IErrAscoltatoreEsteso) As Boolean

#End Region

#Region "Disegno"

    ''' <summary>
    ''' Draws the model, after computing it, on dis.
    ''' </summary>
    Public Sub Disegna(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        If ind Is Nothing Then ind = New Model.IndicazioniDisegno()
        Calcola()
        EseguiDisegno(dis, ind)
    End Sub

    ''' <summary>
    ''' Draws the model and saves the picture, npix pixels on its longer side, to the file nf.
    ''' </summary>
    Protected Sub ImmagineModello(ByVal nf As String, ByVal fmt As Drawing.Imaging.ImageFormat, ByVal ind As Model.IndicazioniDisegno, ByVal npix As Integer)
        Dim dis As New CadDisegno()
        EseguiDisegno(dis, ind)
        Using bmp As Drawing.Bitmap = Cad.ImmagineBitmap(dis, npix)
            bmp.Save(nf, fmt)
        End Using
    End Sub

    Protected MustOverride Sub EseguiDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

#End Region

#Region "Relazione"

    Public Function CreaRelazione(ByVal ind As Model.IndicazioniRelazione) As RelRelazione
        Return CreaRelazione(ind, False)
    End Function

    ''' <summary>
    ''' Computes the model and writes its report, complete or, with riassunta True, the summary.
    ''' When the calculation fails it is run again to throw the first problem found, so that no
    ''' report is written of results of other data.
    ''' </summary>
    Public Function CreaRelazione(ByVal ind As Model.IndicazioniRelazione, ByVal riassunta As Boolean) As RelRelazione
        If ind Is Nothing Then ind = New Model.IndicazioniRelazione()
        If Not Calcola() Then Calcola(New ErrAscoltaEccezione())
        Dim rl As New RelRelazione()
        rl.OpzioniRelazione.InsImmagini = ind.InserisciImmagini
        If riassunta Then
            EseguiRelazioneRiassunta(rl, ind)
        Else
            EseguiRelazioneCompleta(rl, ind)
        End If
        Rel.AssegnaStileParagrafoStandard(rl, ind.StiParAltezzaTesto, ind.StiParNomeFont, ind.StiParAllineamento)
        Rel.AssegnaStileTabellaStandard(rl, ind.StiTabAltezzaTesto, ind.StiTabNomeFont, ind.StiTabAllineamento)
        Rel.AssegnaStileImmagineStandard(rl, ind.StiImgAltezzaTesto, ind.StiImgNomeFont, ind.StiImgAllineamento)
        Return rl
    End Function

    Protected MustOverride Sub EseguiRelazioneCompleta(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)

    ''' <summary>
    ''' Models without a summary give their complete report.
    ''' </summary>
    Protected Overridable Sub EseguiRelazioneRiassunta(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)
        EseguiRelazioneCompleta(rel, ind)
    End Sub

#End Region

#Region "Clone e XML"

    Public MustOverride Function Clone() As ModModello

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ConvertiDerivataInXml(wrt, ns_uri, New Campi(Me))
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ConvertiDerivataDaXml(rdr, ns_uri, New Campi(Me))
    End Sub

    Protected MustOverride Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As Campi)

    Protected MustOverride Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As Campi)

    ''' <summary>
    ''' The derived classes call this first and then compare their own fields.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Not TypeOf obj Is ModModello Then Return False
        Return m_des = DirectCast(obj, ModModello).m_des
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return MyBase.GetHashCode()
    End Function

#End Region

End Class
