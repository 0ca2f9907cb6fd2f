' Computes the oedometric settlement under a rectangular or circular shallow foundation for each
' load condition, then draws and reports it. EseguiCalcolo builds sorted notable elevations, hands
' them to m_r, and fills one RisCedimenti per condition: a five-column stress matrix and a
' four-column settlement matrix whose last column sums strips from the bottom up. EseguiDisegno
' must call CreaStiliDisegno first, since every drawing method activates the style indices it
' stores. The drawing and the report read the same matrices. m_d, m_o and m_r are shared by all
' paths, and XML is written as version 2 while version 1 stays readable.
Imports MideVan.MideVan
Imports IS_MideVanBase

''' <summary>
''' Modello per il calcolo del cedimento edometrico del terreno al di sotto
''' di una fondazione, realizzato utilizzando il metodo edometrico.
''' </summary>
<Serializable()> _
Public NotInheritable Class ModCedoEdo
    Inherits ModModello

    ''' <summary>
    ''' Metodi per il calcolo del cedimento edometrico.
    ''' </summary>
    <Serializable()> _
    Public Enum ModMetodo
        ''' <summary>
        ''' Modello edometrico, indice Mv inserito direttamente in input.
        ''' Carico edometrico espresso in termini di &Delta;&sigma;.
        ''' </summary>
        ConMvDiretto
        ''' <summary>
        ''' Modello edometrico, indici RR e CR inseriti in input e utilizzati per ricavare il valore dell' indice Mv.
        ''' Carico edometrico espresso in termini di &Delta;&sigma;.
        ''' </summary>
        ConMvDaRapporti
        ''' <summary>
        ''' Modello edometrico, indici compressibilta e ricompressibilta inseriti in input e utilizzati per ricavare il valore dell' indice Mv dopo aver ricavato l indice dei vuoti &#949;
        ''' attuale dell' argilla.
        ''' Carico edometrico espresso in termini di &Delta;&sigma;.
        ''' </summary>
        ConMvDaIndici
        ''' <summary>
        ''' Modello edometrico, in cui si va a calcolare direttamente il cedimento utilizzando gli indici RR e CR inseriti in input.
        ''' Carico edometrico espresso in termini di &sigma;.
        ''' </summary>
        ConRapportiDiretto
        ''' <summary>
        ''' Modello edometrico, in cui si va a calcolare direttamente il cedimento utilizzando gli indici compressibilita e
        ''' ricompressibilita inseriti in input e il valore dell' indice dei vuoti &#949; attuale dell' argilla.
        ''' Carico edometrico espresso in termini di &sigma;.
        ''' </summary>
        ConIndiciDiretto
    End Enum

#Region " Classi interne "

    ''' <summary>
    ''' Coppia di matrici contenente per ciascuna striscia le tensioni e i cedimenti.
    ''' La matrice delle tensioni ha cinque colonne: tensione verticale totale geostatica, pressione neutra,
    ''' tensione verticale efficace geostatica, sovraccarico e sovraccarico netto.
    ''' La matrice dei cedimenti ha quattro colonne: altezza della striscia, deformazione locale,
    ''' cedimento locale e cedimento totale.
    ''' </summary>
    <Serializable()> _
    Friend Class RisCedimenti
        Implements ICloneable
        Implements IXmlConvertibile

        ''' <summary>
        ''' Stress matrix, sized by EseguiCalcolo to one row per strip and five columns: total
        ''' geostatic vertical stress, pore pressure, effective geostatic vertical stress,
        ''' load-induced overload and net overload. Both matrices start as new objects here, so
        ''' Clone and the XML methods find an instance unless a setter assigns Nothing.
        ''' </summary>
        Private m_dsig As New SDaMatDouble
        ''' <summary>
        ''' Settlement matrix: strip height, local strain, local settlement and cumulative
        ''' settlement. Column 3 of a row holds its own settlement plus that of every strip below
        ''' it.
        ''' </summary>
        Private m_dced As New SDaMatDouble

        ''' <summary>
        ''' Instances can only be created inside the assembly; the two field initializers already
        ''' supply empty matrices.
        ''' </summary>
        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Matrice contenente per ciascuna striscia
        ''' le tensioni e la variazione della tensione lasciata dal carico sul terreno.
        ''' </summary>
        Friend Property Tensioni() As SDaMatDouble
            Get
                Return m_dsig
            End Get
            Set(ByVal value As SDaMatDouble)
                m_dsig = value
            End Set
        End Property

        ''' <summary>
        ''' Cedimento come singola matrice contenente per ciascuna striscia
        ''' il valore del corrispondente cedimento.
        ''' Le colonne contengono l'altezza della striscia, la deformazione locale,
        ''' il cedimento locale e il cedimento totale fino a quel punto.
        ''' </summary>
        Friend Property Cedimenti() As SDaMatDouble
            Get
                Return m_dced
            End Get
            Set(ByVal value As SDaMatDouble)
                m_dced = value
            End Set
        End Property

        ''' <summary>
        ''' Two results are equal only when both the stress and the settlement matrices compare
        ''' equal through Object.Equals; any object that is not a RisCedimenti gives False.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If
            If Not TypeOf obj Is RisCedimenti Then
                Return False
            End If
            Dim oth As RisCedimenti = DirectCast(obj, RisCedimenti)
            If Not Object.Equals(Me.m_dsig, oth.m_dsig) Then
                Return False
            End If
            If Not Object.Equals(Me.m_dced, oth.m_dced) Then
                Return False
            End If
            Return True
        End Function

#Region " ICloneable "

        ''' <summary>
        ''' The interface member only forwards to the typed Clone below, so both entry points return
        ''' the same kind of copy.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
        ''' <summary>
        ''' MemberwiseClone copies the two field references, which are then replaced with what each
        ''' matrix's own Clone returns, so the copy does not keep the original's matrix references.
        ''' </summary>
        Public Function Clone() As RisCedimenti
            Dim ris As RisCedimenti = DirectCast(Me.MemberwiseClone, RisCedimenti)
            ris.m_dsig = Me.m_dsig.Clone
            ris.m_dced = Me.m_dced.Clone
            Return ris
        End Function

#End Region

#Region " IXmlConvertibile "

        ''' <summary>
        ''' Writes a ModCedoEdo_RisCedimenti element with versione 1.0, then the stress matrix
        ''' before the settlement matrix. ConvertiDaXml reads the children positionally, so this
        ''' order must not change.
        ''' </summary>
        Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)
            wrt.WriteStartElement("ModCedoEdo_RisCedimenti", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            m_dsig.ConvertiInXml(wrt, ns_uri)
            m_dced.ConvertiInXml(wrt, ns_uri)
            wrt.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Explicit interface implementation that keeps the Friend writer as the single place where
        ''' the element is built.
        ''' </summary>
        Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ConvertiInXml(wrt, ns_uri)
        End Sub

        ''' <summary>
        ''' Reads what ConvertiInXml writes. The reader must be on the ModCedoEdo_RisCedimenti
        ''' element, otherwise an element-name exception is thrown before anything is read.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModCedoEdo_RisCedimenti" Then
                Throw New ErrXmlConvNomeElementoException("ModCedoEdo_RisCedimenti", rdr.LocalName)
            End If
            ' versione has to be the first attribute; if it is missing or another attribute comes
            ' first, the missing-attribute exception is raised even when versione appears later.
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("ModCedoEdo_RisCedimenti", "versione")
            End If
            ' Only 1.0 is accepted; any other value, for example 2.0, raises the version
            ' exception.
            If rdr.Value <> "1.0" Then
                Throw New ErrXmlConvVersioneException("ModCedoEdo_RisCedimenti", rdr.Value)
            End If
            ' Returning from the attribute to the element makes Depth the element's own depth,
            ' which every loop below compares against to tell when the reader has left the
            ' element.
            rdr.MoveToElement()
            Dim dep_padre As Integer = rdr.Depth
            rdr.Read()
            ' An empty element, or one closed right away, ends here and leaves both matrices as
            ' they were.
            If rdr.Depth <= dep_padre Then Exit Sub
            ' Whitespace, comments and other non-element nodes are skipped until the first child
            ' element; if the end of the parent is reached first, the method returns with both
            ' matrices untouched.
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= dep_padre Then Exit Sub
            Loop
            ' The first child element is always read as the stress matrix, matching the write
            ' order.
            m_dsig.ConvertiDaXml(rdr, ns_uri)
            ' Same skip as above; if the parent closes after the stress matrix, the settlement
            ' matrix keeps its previous content.
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= dep_padre Then Exit Sub
            Loop
            m_dced.ConvertiDaXml(rdr, ns_uri)
            ' With both children read, the reader and the parent depth go to
            ' XmlConv.XmlEsciDaElemento so the caller continues after this element.
            XmlConv.XmlEsciDaElemento(rdr, dep_padre)
        End Sub

        ''' <summary>
        ''' Shadows the base member of the same name. An empty or Nothing prefix gives the bare
        ''' name; prefix "ns" gives "ns:ModCedoEdo_RisCedimenti".
        ''' </summary>
        Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModCedoEdo_RisCedimenti"
            Else
                Return ns_prefix & ":ModCedoEdo_RisCedimenti"
            End If
        End Function

#End Region

    End Class

#End Region

#Region " Campi privati "

    ''' <summary>
    ''' Version tags for the ModCedoEdo element: version 1 is only read (through ConvertiDaXmlV1),
    ''' version 2 is what ConvertiDerivataInXml writes.
    ''' </summary>
    Private Const ms_ver_xml_1 As String = "1.0"

    Private Const ms_ver_xml_2 As String = "2.0"

    'Stile dati disegno
    'Stili retini        
    Private m_sre_ter As Integer = 0
    ''' <summary>
    ''' These fill-style indices, like m_sre_ter above, hold the Indice of styles created by
    ''' CreaStiliDisegno and stay 0 until it runs: m_sre_fal for the water table and m_sre_fon for
    ''' the foundation tile.
    ''' </summary>
    Private m_sre_fal As Integer = 0
    Private m_sre_fon As Integer = 0

    'Stili quote
    Private m_squ_fon As Integer = 0

    'Stili testi
    Private m_ste_car As Integer = 0
    ''' <summary>
    ''' m_ste_car is used for the load label in the foundation and the results header, m_ste_ris for
    ''' the results body in DisegnaTesti.
    ''' </summary>
    Private m_ste_ris As Integer = 0

    'Stili tratti
    Private m_stt_str As Integer = 0
    ''' <summary>
    ''' Stroke indices: m_stt_str is the dashed layer boundary, m_stt_dgc the diagram frames,
    ''' m_stt_dgg the dashed grid, m_stt_dg1 the solid curves and m_stt_dg2 the dashed net-stress
    ''' curve.
    ''' </summary>
    Private m_stt_dgc As Integer = 0
    Private m_stt_dgg As Integer = 0
    Private m_stt_dg1 As Integer = 0
    Private m_stt_dg2 As Integer = 0

#End Region

#Region " Metodi privati disegno "

    ''' <summary>
    ''' Creates every style the drawing uses and stores each returned Indice in a field. All sizes
    ''' are scaled by dscala, so text, arrows and dashes grow with the foundation base instead of
    ''' being fixed.
    ''' </summary>
    Private Sub CreaStiliDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        Dim squota As CadStileQuota
        Dim sretino As CadStileRetino
        Dim stesto As CadStileTesto
        Dim stratto As CadStileTratto

        'Recupero dimensioni in modo da ottenere valori omogenei
        Dim dscala As Single = 0.02F * Convert.ToSingle(m_d.FonBase)
        ' A zero or negative base would give zero-size styles, so the scale falls back to 1.
        If dscala <= 0 Then dscala = 1

        'Stile retini
        sretino = dis.Stili.AggiungiStileRetino(False)
        ' Soil fill: a linear gradient from DisTerGrad0 to DisTerGrad1 at 90 degrees.
        ' DisegnaTerreno reads its index from m_sre_ter.
        With sretino
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            .UsaRiempimento = True
            .Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
            .Riempimento.GradLinColore0 = m_o.DisTerGrad0
            .Riempimento.GradLinColore1 = m_o.DisTerGrad1
            .Riempimento.GradLinAngolo = 90
            m_sre_ter = .Indice
        End With

        'Stile retini
        sretino = dis.Stili.AggiungiStileRetino(False)
        ' Water table fill, built the same way as the soil one but with the DisFalGrad colours;
        ' used only when the water table is active.
        With sretino
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            .UsaRiempimento = True
            .Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
            .Riempimento.GradLinColore0 = m_o.DisFalGrad0
            .Riempimento.GradLinColore1 = m_o.DisFalGrad1
            .Riempimento.GradLinAngolo = 90
            m_sre_fal = .Indice
        End With

        'Stile retini
        sretino = dis.Stili.AggiungiStileRetino(False)
        ' Foundation fill with the RIEM_GEO_FONDAZIONE tile scaled by DisScaPiaFond. Unlike the
        ' two gradients, its size does not depend on dscala.
        With sretino
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            .UsaRiempimento = True
            .Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
            .Riempimento.Piastrella = Risorse.NomeImmagine.RIEM_GEO_FONDAZIONE
            .Riempimento.PiastrellaScala = m_o.DisScaPiaFond
            m_sre_fon = .Indice
        End With

        'Stile quote
        squota = dis.Stili.AggiungiStileQuota(dscala * m_o.DisAltTesQuo, "Arial", False)
        With squota
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            .AdattaTesto = True
            .DimensioniPuntaFreccia = dscala * 0.25F * m_o.DisAltTesQuo
            .LunghezzaMaxEstensione = dscala * 5.0F * m_o.DisAltTesQuo
            m_squ_fon = .Indice
        End With

        'Stile testi
        stesto = dis.Stili.AggiungiStileTesto(dscala * m_o.DisAltTesRif, "Arial", False)
        ' Text style for the load label and the results header, with a LemonChiffon background and
        ' a border.
        With stesto
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            .UsaSfondo = True
            .RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            .RiempimentoSfondo.Colore = Drawing.Color.LemonChiffon
            .UsaBordo = True
            m_ste_car = .Indice
        End With

        'Stile tratti 
        stratto = dis.Stili.AggiungiStileTratto(dscala * m_o.DisStrSpeTra, False)
        ' Dashed stroke for the layer boundaries: dash 1.5 times DisStrDimTra, gap 1 times, both
        ' scaled. With dscala 3 and DisStrDimTra 2, dash 9 and gap 6.
        With stratto
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            .Tratto.Tratteggio = New Single() {dscala * 1.5F * m_o.DisStrDimTra, dscala * m_o.DisStrDimTra}
            m_stt_str = .Indice
        End With

        'Stile tratti 
        stratto = dis.Stili.AggiungiStileTratto(dscala * m_o.DisDiaSpeCon, False)
        ' Solid stroke for the two diagram frames, with the width taken from DisDiaSpeCon.
        With stratto
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_stt_dgc = .Indice
        End With

        'Stile tratti 
        stratto = dis.Stili.AggiungiStileTratto(dscala * m_o.DisDiaSpeGri, False)
        ' Dashed grid stroke: it uses the same 1.5 : 1 pattern as m_stt_dg2 below, but with its
        ' own width from DisDiaSpeGri.
        With stratto
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            .Tratto.Tratteggio = New Single() {dscala * 1.5F * m_o.DisDiaDimTra, dscala * m_o.DisDiaDimTra}
            m_stt_dgg = .Indice
        End With

        'Stile tratti 
        stratto = dis.Stili.AggiungiStileTratto(dscala * m_o.DisDiaSpeSt1, False)
        ' Solid stroke for the effective-stress, overload and cumulative-settlement curves.
        With stratto
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_stt_dg1 = .Indice
        End With

        'Stile tratti 
        stratto = dis.Stili.AggiungiStileTratto(dscala * m_o.DisDiaSpeSt2, False)
        ' Dashed stroke for the net-overload curve, so that it stays distinct from the other two
        ' stress curves.
        With stratto
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            .Tratto.Tratteggio = New Single() {dscala * 1.5F * m_o.DisDiaDimTra, dscala * m_o.DisDiaDimTra}
            m_stt_dg2 = .Indice
        End With

        'Stile testi
        stesto = dis.Stili.AggiungiStileTesto(dscala * m_o.DisAltTesRis, "Arial", False)
        ' Results text style with a LightYellow background and a border, which keeps it apart from
        ' the LemonChiffon header.
        With stesto
            .DimensioniStile = Cad.DimensioniStile.DimensioniReali
            .UsaSfondo = True
            .RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            .RiempimentoSfondo.Colore = Drawing.Color.LightYellow
            .UsaBordo = True
            m_ste_ris = .Indice
        End With

    End Sub

    ''' <summary>
    ''' Draws the soil mass and, if active, the water table as filled polygons sized around the
    ''' foundation, plus the internal layer boundaries. It uses only m_d and the deepest strip
    ''' bottom of m_r, so EseguiCalcolo must have filled the strips first.
    ''' </summary>
    Private Sub DisegnaTerreno(ByVal dis As ICadDisegno)
        Dim qrif As Double = m_d.Stratigrafia.ZMax()
        Dim qmin As Double = m_r.StriZInf(m_r.StriNum - 1)
        ' Half of the larger of half the base and half the soil depth drawn. With base 200, qrif 0
        ' and qmin -800: max(100, 400) = 400, so drad = 200. DisegnaDiag and DisegnaTesti use the
        ' same formula, so the pieces line up.
        Dim drad As Double = 0.5 * Math.Max(0.5 * m_d.FonBase, 0.5 * (qrif - qmin))
        ' The polygon spans from the top of the stratigraphy down to qmin. A Nothing result means
        ' that there is nothing to fill, so the whole soil block is skipped.
        Dim poli As G2dPoligono = m_d.FonPoliCirc(m_d.Stratigrafia.ZMax(), qmin, drad)

        'Se sono stati definiti strati
        If poli IsNot Nothing Then
            'Stile tratti
            dis.Stili.AttivaStileTratto("Predefinito")
            'Stile retini
            dis.Stili.AttivaStileRetino(m_sre_ter)
            'Aggiunge retino
            dis.AggiungiPoligono(poli, String.Empty, Drawing.Color.FromArgb(80, 89, 49, 25))

            'Se gli strati sono piu' di uno
            If m_d.StrNumero > 1 Then
                ' FonRettSotto fills pst, dz and zz. pst is the top-left corner of the soil band
                ' under the foundation, dz is its width and zz its height, as the comparison below
                ' shows.
                Dim pst As G2dPunto
                Dim dz As Double
                Dim zz As Double
                Dim ipt As G2dPunto
                Dim fpt As G2dPunto
                Dim i As Integer
                'Stile tratti
                dis.Stili.AttivaStileTratto(m_stt_str)
                'Recupero posizione fondazione
                m_d.FonRettSotto(qmin, drad, pst, dz, zz)
                'Disegno linee
                For i = 1 To m_d.StrNumero - 1
                    'Se la quota e' all'interno dello scavo
                    If m_d.StrQuota(i) > pst.y - zz And m_d.StrQuota(i) < pst.y Then
                        ' i starts at 1, so the top of the first layer is never drawn. A boundary
                        ' lying exactly on the band's top or bottom fails the strict comparison
                        ' and is skipped. Each line runs from pst.x across the width dz.
                        ipt = New G2dPunto(pst.x, m_d.StrQuota(i))
                        fpt = New G2dPunto(pst.x + dz, m_d.StrQuota(i))
                        'Disegno segmento
                        dis.AggiungiSegmento(ipt, fpt, String.Empty, Drawing.Color.Black)
                    End If
                Next
            End If
        End If

        ' The water table polygon goes from FaldaZ0 down to qmin with the same drad, drawn over
        ' the soil in semi-transparent blue (alpha 120). If FonPoliCirc returns Nothing, it is
        ' skipped.
        If m_d.FaldaAttiva Then
            'Creo poligono superficie freatica
            poli = m_d.FonPoliCirc(m_d.FaldaZ0, qmin, drad)
            'Se la falda e' presente
            If poli IsNot Nothing Then
                'Stile tratti
                dis.Stili.AttivaStileTratto("Predefinito")
                'Stile retini
                dis.Stili.AttivaStileRetino(m_sre_fal)
                'Aggiunge retino
                dis.AggiungiPoligono(poli, String.Empty, Drawing.Color.FromArgb(120, 0, 0, 200))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the foundation, its load label and its width dimension for the load condition isn.
    ''' </summary>
    Private Sub DisegnaFond(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno, ByVal isn As Integer)
        Dim stringa As String
        Dim alli As G2d.Allineamento
        'Stile tratti
        dis.Stili.AttivaStileTratto("Predefinito")
        'Stile retini
        dis.Stili.AttivaStileRetino(m_sre_fon)
        'Disegno fondazione
        Dim poli As G2dPoligono = m_d.FonVertici()
        ' The foundation polygon comes from m_d.FonVertici and is filled with the tile style
        ' activated just above.
        dis.AggiungiPoligono(poli, String.Empty, System.Drawing.Color.Black)

        'Carico
        Dim opztst As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' The label is N = followed by the force of condition isn, formatted with the unit
        ' conventions from ind.
        stringa = String.Format("N = {0}", ind.UMConvenzioni.TestoMisura(m_d.CarValore(isn), UMisConvenzioni.Tipologia.Forze, opztst))
        'Stile testi
        dis.Stili.AttivaStileTesto(m_ste_car)
        'Stile tratti
        dis.Stili.AttivaStileTratto("Nascosto")
        'Stile retini
        dis.Stili.AttivaStileRetino("Nascosto")
        'Disegno carico
        alli = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sotto)
        ' The box starts a quarter of the base and of the height in from the lower-left corner,
        ' and is half as wide and half as tall, so it sits in the centre of the foundation. For a
        ' base of 200 and height of 80, the box is 100 by 40, at offset 50, 20.
        dis.AggiungiCasellaTesto(m_d.FonPuntoInferioreSinistro().Traslato(m_d.FonBase / 4, m_d.FonAltezza / 4), m_d.FonBase / 2, m_d.FonAltezza / 2, stringa, 0, alli, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, String.Empty, System.Drawing.Color.Black)

        'Stile quote
        dis.Stili.AttivaStileQuota(m_squ_fon)
        alli = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Centro)
        ' The dimension runs along the top edge between the two upper corners, with its line
        ' placed half the foundation height above that edge.
        dis.AggiungiQuota(m_d.FonPuntoSuperioreSinistro(), m_d.FonPuntoSuperioreDestro(), m_d.FonPuntoSuperioreSinistro().Traslato(0, 0.5 * m_d.FonAltezza), Cad.TipoQuota.Orizzontale, alli, String.Empty, Drawing.Color.Black)

    End Sub

    ''' <summary>
    ''' Draws two framed diagrams, one on each side of the foundation: stresses on the left and
    ''' cumulative settlement on the right, both spanning vertically from qrif to qmin.
    ''' </summary>
    Private Sub DisegnaDiag(ByVal dis As ICadDisegno, ByVal isn As Integer)

        Dim qmin As Double = m_r.StriZInf(m_r.StriNum - 1)
        Dim qrif As Double = m_d.Stratigrafia.ZMax()

        'Calcolo distanza quote base fondazione e diagramma
        Dim drad As Double = 0.5 * Math.Max(0.5 * m_d.FonBase, 0.5 * (qrif - qmin))

        'Calcolo di spessore altezza e distanza dal bordo per disegnare le  terne
        Dim pin As G2dPunto
        Dim dst As Double
        Dim dsp As Double
        ' FonRettLatoSx fills pin (top-left corner), dst (width) and dsp (height) of the left
        ' frame. The four segments below close that rectangle.
        m_d.FonRettLatoSx(qrif, qmin, drad, pin, dst, dsp)

        'Stile tratti
        dis.Stili.AttivaStileTratto(m_stt_dgc)
        'Disegno labbro superiore
        dis.AggiungiSegmento(pin, New G2dPunto(pin.x + dst, pin.y), String.Empty, Drawing.Color.Black)
        'Disegno labbro sinistro
        dis.AggiungiSegmento(pin, New G2dPunto(pin.x, pin.y - dsp), String.Empty, Drawing.Color.Black)
        'Disegno labbro inferiore
        dis.AggiungiSegmento(New G2dPunto(pin.x, pin.y - dsp), New G2dPunto(pin.x + dst, pin.y - dsp), String.Empty, Drawing.Color.Black)
        'Disegno labbro destro
        dis.AggiungiSegmento(New G2dPunto(pin.x + dst, pin.y), New G2dPunto(pin.x + dst, pin.y - dsp), String.Empty, Drawing.Color.Black)

        ' Only the frame's x and width are passed on. The diagram's vertical extent comes from
        ' qrif and qmin, not from dsp.
        DisegnaDiagTens(dis, pin.x, dst, qrif, qmin, isn)

        'Calcolo distribuzione quote piano di posa e diagramma
        m_d.FonRettLatoDx(qrif, qmin, drad, pin, dst, dsp)

        'Stile tratti
        dis.Stili.AttivaStileTratto(m_stt_dgc)
        'Disegno labbro superiore
        dis.AggiungiSegmento(pin, New G2dPunto(pin.x + dst, pin.y), String.Empty, Drawing.Color.Black)
        'Disegno labbro sinistro
        dis.AggiungiSegmento(pin, New G2dPunto(pin.x, pin.y - dsp), String.Empty, Drawing.Color.Black)
        'Disegno labbro inferiore
        dis.AggiungiSegmento(New G2dPunto(pin.x, pin.y - dsp), New G2dPunto(pin.x + dst, pin.y - dsp), String.Empty, Drawing.Color.Black)
        'Disegno labbro destro
        dis.AggiungiSegmento(New G2dPunto(pin.x + dst, pin.y), New G2dPunto(pin.x + dst, pin.y - dsp), String.Empty, Drawing.Color.Black)
        ' Same frame drill as on the left; the frame comes from FonRettLatoDx and holds the
        ' settlement diagram.
        DisegnaDiagDefo(dis, pin.x, dst, qrif, qmin, isn)

    End Sub

    ''' <summary>
    ''' Plots effective stress, overload and net overload against strip mid-elevation inside the
    ''' frame at x0 of width lar. It adds vertical grid lines at rounded stress values and
    ''' horizontal lines every 100 elevation units.
    ''' </summary>
    Private Sub DisegnaDiagTens(ByVal dis As ICadDisegno, ByVal x0 As Double, ByVal lar As Double, ByVal zmax As Double, ByVal zmin As Double, ByVal isn As Integer)
        Dim cif As RisCedimenti = m_r.Cedimenti(isn)
        Dim dt As Double
        Dim icfg As Integer
        Dim p0 As G2dPunto
        Dim p1 As G2dPunto
        Dim mxs0 As Double
        Dim mgs0 As Double
        Dim mgs1 As Double
        Dim sclt As Double
        Dim a As Integer
        Dim b As Integer
        Dim edo As G2dPolilinea
        Dim alli As G2d.Allineamento

        ' The horizontal range covers only columns 2, 3 and 4 (effective, overload, net), so total
        ' stress and pore pressure do not stretch the scale.
        mxs0 = cif.Tensioni.MinCol(2)
        mgs1 = cif.Tensioni.MaxCol(2)

        mxs0 = Math.Min(cif.Tensioni.MinCol(3), mxs0)
        mgs1 = Math.Max(cif.Tensioni.MaxCol(3), mgs1)

        mxs0 = Math.Min(cif.Tensioni.MinCol(4), mxs0)
        mgs1 = Math.Max(cif.Tensioni.MaxCol(4), mgs1)

        alli = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sotto)
        'Stile tratti
        dis.Stili.AttivaStileTratto("Predefinito")
        'Stile retini
        dis.Stili.AttivaStileRetino("Nascosto")
        'Stile testi
        dis.Stili.AttivaStileTesto("Predefinito")
        'Aggiunge il testo
        p0 = New G2dPunto(x0 + lar / 2 - lar / 6, zmax + lar / 24)
        dis.AggiungiCasellaTesto(p0, lar / 3, lar / 12, "Tensioni [daN/cm2]", 0, alli, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, String.Empty, Drawing.Color.Red)

        ' The start step is 0.25. Above ten steps it is replaced by the range divided by ten,
        ' passed to Mat.ArrotondaPerEccesso with a step of 0.5. A range of 2 gives 8 steps and
        ' keeps 0.25, while a range of 4 gives 16 and triggers the change.
        dt = 0.25
        If (mgs1 - mxs0) / dt > 10 Then
            dt = Mat.ArrotondaPerEccesso((mgs1 - mxs0) / 10, 0.5)
        End If

        'Calcolo del paasaggio in orizzontale delle tensioni e al massimo ci vogliono 10 divisioni
        alli = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Centro)
        ' sclt maps a stress to a horizontal offset so that mxs0 falls on x0 and the largest value
        ' on x0 + lar. With lar 300 and a range of 0 to 2, one unit of stress is 150.
        sclt = lar / (mgs1 - mxs0)

        ' The grid runs between the range ends rounded inward to multiples of dt. b is the count
        ' of intervals, so b + 1 lines are drawn. With 0.1 to 1.9 and dt 0.25, those ends are 0.25
        ' and 1.75, and b = 6.
        mgs0 = Mat.ArrotondaPerEccesso(mxs0, dt)
        mgs1 = Mat.ArrotondaPerDifetto(mgs1, dt)
        b = Convert.ToInt32((mgs1 - mgs0) / dt)

        For a = 0 To b
            'Calcolo punti
            p0 = New G2dPunto(x0 + sclt * (mgs0 + (mgs1 - mgs0) / b * a - mxs0), zmax)
            p1 = New G2dPunto(x0 + sclt * (mgs0 + (mgs1 - mgs0) / b * a - mxs0), zmin)
            'Stile tratti
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            'Stile retini
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.AggiungiSegmento(p0, p1, String.Empty, Drawing.Color.Black)

            'Stile tratti
            dis.Stili.AttivaStileTratto("Nascosto")
            'Stile retini
            dis.Stili.AttivaStileRetino("Nascosto")
            ' Each label box is lar/(b+1) wide and half that tall, centred horizontally under the
            ' line's bottom end, and shows the value with two decimals.
            dis.AggiungiCasellaTesto(p1.Traslato(-0.5 * (lar / (b + 1)), -0.5 * (lar / (b + 1))), lar / (b + 1), 0.5 * (lar / (b + 1)), String.Format("{0:N2}", mgs0 + (mgs1 - mgs0) / b * a), 0, alli, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, String.Empty, Drawing.Color.Black)
        Next

        'Stile testi
        dis.Stili.AttivaStileTesto("Predefinito")
        alli = New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sotto)

        'Considero ogni 100 cm la verticale
        mgs0 = Mat.ArrotondaPerDifetto(zmax, 100)
        mgs1 = Mat.ArrotondaPerEccesso(zmin, 100)
        ' The horizontal levels run from zmax rounded by ArrotondaPerDifetto to zmin rounded by
        ' ArrotondaPerEccesso, both at step 100. With 0 and -800, b = 8 and the levels are 0,
        ' -100, …, -800.
        b = Convert.ToInt32((mgs0 - mgs1) / 100)

        'disegno delle quote orizzontali partendo dall'alto verso il basso
        For a = 0 To b
            'Punti di inizio e fine quota
            p0 = New G2dPunto(x0, mgs0 - a * ((mgs0 - mgs1) / b))
            ' Each level spans the full frame width from x0 to x0 + lar, going down from the top.
            p1 = New G2dPunto(x0 + lar, mgs0 - a * ((mgs0 - mgs1) / b))
            'Stile tratti
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            'Stile retini
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.AggiungiSegmento(p0, p1, String.Empty, Drawing.Color.Black)
            'Stile tratti
            dis.Stili.AttivaStileTratto("Nascosto")
            'Stile retini
            dis.Stili.AttivaStileRetino("Nascosto")
            ' The elevation label is a 60 by 30 box just left of the frame, with the level shown
            ' without decimals.
            dis.AggiungiCasellaTesto(p0.Traslato(-60, -15), 60, 30, String.Format("{0:N0}", p0.y), 0, alli, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, String.Empty, Drawing.Color.Black)
        Next

        'Stile tratti
        dis.Stili.AttivaStileTratto(m_stt_dg1)
        'Creo la polilinea della tensione verticale efficace geostatica
        edo = New G2dPolilinea(cif.Tensioni.NumRig)
        'Assegno ogni vertice
        For icfg = 0 To cif.Tensioni.NumRig - 1
            ' One vertex per strip, at the strip's mid-elevation StriZMed. Effective geostatic
            ' stress is drawn in green, the colour named in the report caption.
            edo.Vertice(icfg) = New G2dPunto(x0 + sclt * (cif.Tensioni.Elemento(icfg, 2) - mxs0), m_r.StriZMed(icfg))
        Next
        dis.AggiungiPolilinea(edo, String.Empty, Drawing.Color.Green)
        'Creo la polilinea del sovraccarico
        edo = New G2dPolilinea(cif.Tensioni.NumRig)
        'Assegno ogni vertice
        For icfg = 0 To cif.Tensioni.NumRig - 1
            ' The overload curve is red; strips above the foundation level have 0 here, so they
            ' sit at the mxs0 position.
            edo.Vertice(icfg) = New G2dPunto(x0 + sclt * (cif.Tensioni.Elemento(icfg, 3) - mxs0), m_r.StriZMed(icfg))
        Next
        dis.AggiungiPolilinea(edo, String.Empty, Drawing.Color.Red)

        'Stile tratti
        dis.Stili.AttivaStileTratto(m_stt_dg2)
        'Creo la tensione netta
        edo = New G2dPolilinea(cif.Tensioni.NumRig)
        'Assegno ogni vertice
        For icfg = 0 To cif.Tensioni.NumRig - 1
            ' The net overload is drawn dashed in blue, matching the caption. Because it is
            ' clamped at 0 in EseguiCalcolo, it never goes left of the zero value.
            edo.Vertice(icfg) = New G2dPunto(x0 + sclt * (cif.Tensioni.Elemento(icfg, 4) - mxs0), m_r.StriZMed(icfg))
        Next
        dis.AggiungiPolilinea(edo, String.Empty, Drawing.Color.Blue)

    End Sub

    ''' <summary>
    ''' Plots cumulative settlement (column 3) with depth inside the right-hand frame, with vertical
    ''' grid lines at rounded settlement values and horizontal lines every 100 elevation units.
    ''' </summary>
    Private Sub DisegnaDiagDefo(ByVal dis As ICadDisegno, ByVal x0 As Double, ByVal lar As Double, ByVal zmax As Double, ByVal zmin As Double, ByVal isn As Integer)
        Dim cif As RisCedimenti = m_r.Cedimenti(isn)

        Dim dt As Double
        Dim defmin As Double
        Dim defmax As Double
        Dim def0 As Double
        Dim def1 As Double
        Dim sclt As Double
        Dim p0 As G2dPunto
        Dim p1 As G2dPunto
        Dim a As Integer
        Dim b As Integer
        Dim alli As G2d.Allineamento
        Dim edo As G2dPolilinea

        ' Only the cumulative column sets the range; its largest value is normally at the top
        ' strip, because the values add up going upward.
        defmin = cif.Cedimenti.MinCol(3)
        defmax = cif.Cedimenti.MaxCol(3)

        alli = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sotto)
        'Stile tratti
        dis.Stili.AttivaStileTratto("Predefinito")
        'Stile retini
        dis.Stili.AttivaStileRetino("Nascosto")
        'Stile testi
        dis.Stili.AttivaStileTesto("Predefinito")
        'Aggiunge il testo
        p0 = New G2dPunto(x0 + lar / 2 - lar / 6, zmax + lar / 24)
        dis.AggiungiCasellaTesto(p0, lar / 3, lar / 12, "Cedimento [cm]", 0, alli, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, String.Empty, Drawing.Color.Red)

        ' The base step is 0.2. More than ten steps replaces it with the range divided by ten,
        ' passed to Mat.ArrotondaPerEccesso with a step of 1. A range of 1.5 keeps 0.2 (7.5
        ' steps), while a range of 3 gives 15 steps and goes to the coarser step.
        dt = 0.2
        If (defmax - defmin) / dt > 10 Then
            dt = Mat.ArrotondaPerEccesso((defmax - defmin) / 10, 1)
        End If
        ' With no settlement anywhere the scale spans one step, so it stays finite.
        If defmax <= defmin Then defmax = defmin + dt

        'Calcolo del paasaggio in orizzontale dei cedimenti e al massimo ci vogliono 10 divisioni
        alli = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Centro)
        ' defmin falls on x0 and defmax on x0 + lar. With lar 300 and settlements from 0 to 1.5,
        ' one unit of settlement is 200.
        sclt = lar / (defmax - defmin)

        def0 = Mat.ArrotondaPerEccesso(defmin, dt)
        def1 = Mat.ArrotondaPerDifetto(defmax, dt)
        ' b is the number of intervals between the inward-rounded ends. Unlike the stress diagram,
        ' each position is def0 + dt·a, so the spacing is exactly dt.
        b = Convert.ToInt32((def1 - def0) / dt)

        For a = 0 To b
            'Calcolo punti
            p0 = New G2dPunto(x0 + sclt * (def0 + dt * a - defmin), zmax)
            ' Vertical grid line at this settlement value, running over the whole depth of the
            ' diagram.
            p1 = New G2dPunto(x0 + sclt * (def0 + dt * a - defmin), zmin)
            'Stile tratti
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            'Stile retini
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.AggiungiSegmento(p0, p1, String.Empty, Drawing.Color.Black)

            'Stile tratti
            dis.Stili.AttivaStileTratto("Nascosto")
            'Stile retini
            dis.Stili.AttivaStileRetino("Nascosto")
            ' The label boxes are sized as in the stress diagram but show one decimal, matching
            ' the coarser settlement steps.
            dis.AggiungiCasellaTesto(p1.Traslato(-0.5 * (lar / (b + 1)), -0.5 * (lar / (b + 1))), lar / (b + 1), 0.5 * (lar / (b + 1)), String.Format("{0:N1}", def0 + dt * a), 0, alli, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, String.Empty, Drawing.Color.Black)
        Next

        'Stile testi
        dis.Stili.AttivaStileTesto("Predefinito")
        ' Right alignment, together with anchoring at p1 below, puts the elevation labels at the
        ' frame's right edge, opposite to the stress diagram's left-side labels.
        alli = New G2d.Allineamento(G2d.AllinOriz.Destra, G2d.AllinVert.Sotto)

        'Considero ogni 100 cm la verticale
        def0 = Mat.ArrotondaPerDifetto(zmax, 100)
        def1 = Mat.ArrotondaPerEccesso(zmin, 100)
        b = Convert.ToInt32((def0 - def1) / 100)

        'disegno delle quote orizzontali partendo dall'alto verso il basso
        For a = 0 To b
            'Punti di inizio e fine quota
            p0 = New G2dPunto(x0, def0 - a * ((def0 - def1) / b))
            p1 = New G2dPunto(x0 + lar, def0 - a * ((def0 - def1) / b))
            'Stile tratti
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            'Stile retini
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.AggiungiSegmento(p0, p1, String.Empty, Drawing.Color.Black)
            'Stile tratti
            dis.Stili.AttivaStileTratto("Nascosto")
            'Stile retini
            dis.Stili.AttivaStileRetino("Nascosto")
            ' The label box starts at the right end of each level line and is 60 by 30.
            dis.AggiungiCasellaTesto(p1.Traslato(0, -15), 60, 30, String.Format("{0:N0}", p0.y), 0, alli, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, String.Empty, Drawing.Color.Black)
        Next

        'Stile tratti
        dis.Stili.AttivaStileTratto(m_stt_dg1)
        'Creo la polilinea del cedimento totale
        edo = New G2dPolilinea(cif.Cedimenti.NumRig)
        'Assegno ogni vertice
        For icfg As Integer = 0 To cif.Cedimenti.NumRig - 1
            ' The vertex elevation is m_r(icfg), the value the report prints under z (the top
            ' elevation of the strip), while the stress curves use StriZMed.
            edo.Vertice(icfg) = New G2dPunto(x0 + sclt * (cif.Cedimenti.Elemento(icfg, 3) - defmin), m_r(icfg))
        Next
        dis.AggiungiPolilinea(edo, String.Empty, Drawing.Color.Purple)

    End Sub

    ''' <summary>
    ''' Writes a header and the results text for condition isn in a box placed inside the band below
    ''' the foundation, with the size derived from that band's width and height.
    ''' </summary>
    Private Sub DisegnaTesti(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno, ByVal isn As Integer)
        Dim zmax As Double = m_d.Stratigrafia.ZMax()
        Dim zmin As Double = m_r.StriZInf(m_r.StriNum - 1)
        ' Same drad as DisegnaTerreno and DisegnaDiag, so FonRettSotto returns the same band here.
        Dim drad As Double = 0.5 * Math.Max(0.5 * m_d.FonBase, 0.5 * (zmax - zmin))
        Dim dlar As Double
        Dim dalt As Double
        Dim dapp As Double
        Dim pst As G2dPunto
        'Calcolo posizione fondazione
        m_d.FonRettSotto(zmin, drad, pst, dlar, dalt)
        'Incremento pst
        If dlar > dalt Then
            ' In a wide band, the box is moved in by a tenth of each side and shrunk to 80%. With
            ' dlar 500 and dalt 200: shift 50, -20, then dlar 400 and dalt 160.
            pst.Somma(dlar / 10, -dalt / 10)
            dlar = 0.8 * dlar
            dalt = 0.8 * dalt
        Else
            ' In a tall or square band, the width is shrunk to 80% and the height set to half of
            ' it, then centred vertically. With dlar 200 and dalt 300: shift 20, -100, dlar 160,
            ' dalt 80.
            pst.Somma(dlar / 10, -0.5 * (dalt - 0.5 * dlar))
            dlar *= 0.8
            dalt = 0.5 * dlar
        End If
        ' pst becomes the box's lower-left corner. The height is then split 20% for the header and
        ' 80% for the body, e.g. 160 gives 32 and 128, with the header sitting on top of the body
        ' at ptg.
        pst.Sottrai(0, dalt)
        dapp = 0.2 * dalt
        dalt = 0.8 * dalt
        'Calcolo posizione spanne
        Dim ptg As G2dPunto = pst.Traslato(0, dalt)
        'Intestazione
        Dim stl As String = String.Format("Calcolo del cedimento, cond. {0} ({1})", isn + 1, m_d(isn))
        ' The header shows a 1-based condition number and the value the report lists under Nome
        ' for it. The body text comes from m_r.TestiRisultati for the same condition.
        Dim dat As String = m_r.TestiRisultati(ind, isn)
        'Stile testi
        dis.Stili.AttivaStileTesto(m_ste_car)
        Dim alli As G2d.Allineamento = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sotto)
        ' Header box: full width dlar, height dapp, using the load text style.
        dis.AggiungiCasellaTesto(ptg, dlar, dapp, stl, 0, alli, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, String.Empty, System.Drawing.Color.Black)
        'Risultati
        'Stile testi
        dis.Stili.AttivaStileTesto(m_ste_ris)
        alli = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sotto)
        ' Body box under the header, in the results style, adapted to fit the box.
        dis.AggiungiCasellaTesto(pst, dlar, dalt, dat, 0, alli, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, String.Empty, System.Drawing.Color.Black)

    End Sub

#End Region

#Region " Conversioni XML "

    ''' <summary>
    ''' Writes the version 1 layout: the calculation method as an integer attribute cal, then a
    ''' rectangular load, the load values and the stratigraphy. It keeps only what ConvertiDaXmlV1
    ''' reads back.
    ''' </summary>
    Private Sub ConvertiInXmlV1(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)
        Dim crt As GeoCaricoRettangolare
        wrt.WriteStartElement("ModCedoEdo", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, ms_ver_xml_1)
        wrt.WriteAttributeString("cal", ns_uri, Xml.XmlConvert.ToString(CInt(m_d.MetCalc)))

        ' CarQuota and the two sides are packed into a GeoCaricoRettangolare. The reader takes Z0,
        ' LatoX and LatoY from the one it reads.
        crt = New GeoCaricoRettangolare(0, 0, 0, m_d.CarQuota, m_d.CarRettLatoX, m_d.CarRettLatoY)
        crt.ConvertiInXml(wrt, ns_uri)

        m_d.CarValori.ConvertiInXml(wrt, ns_uri)
        m_d.Stratigrafia.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Writes the version 2 layout: the base Campi, then data, options and results in that order,
    ''' which ConvertiDaXmlV2 relies on.
    ''' </summary>
    Private Sub ConvertiInXmlV2(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        wrt.WriteStartElement("ModCedoEdo", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, ms_ver_xml_2)
        c.ConvertiInXml(wrt, ns_uri)
        m_d.ConvertiInXml(wrt, ns_uri)
        m_o.ConvertiInXml(wrt, ns_uri)
        m_r.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads a version 1 element. Everything is parsed into local objects first and copied into m_d
    ''' only at the end, so an element that ends early leaves m_d unchanged.
    ''' </summary>
    Private Sub ConvertiDaXmlV1(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)
        Dim met As ModMetodo
        ' The reader is still on versione, so cal must be the attribute right after it.
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "cal" Then
            Throw New ErrXmlConvAttributoMancanteException("ModCedoEdo", "cal")
        End If
        ' The integer is cast to ModMetodo unchecked, in enum order: 0 is ConMvDiretto up to 4 for
        ' ConIndiciDiretto.
        met = CType(Xml.XmlConvert.ToInt32(rdr.Value), ModMetodo)
        rdr.MoveToElement()
        Dim dep_padre As Integer = rdr.Depth
        Dim crt As GeoCaricoRettangolare
        Dim val As SDaVetDouble
        Dim sst As GeoStrPiana2d

        ' The three children are read positionally as load, load values and stratigraphy. The skip
        ' loops stop the method if the parent closes before the next child.
        rdr.Read()
        If rdr.Depth <= dep_padre Then Exit Sub
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= dep_padre Then Exit Sub
        Loop

        crt = New GeoCaricoRettangolare()
        crt.ConvertiDaXml(rdr, ns_uri)

        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= dep_padre Then Exit Sub
        Loop
        val = New SDaVetDouble()
        val.ConvertiDaXml(rdr, ns_uri)

        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= dep_padre Then Exit Sub
        Loop
        sst = New GeoStrPiana2d()
        sst.ConvertiDaXml(rdr, ns_uri)

        ' Version 1 knew only rectangular loads, so the shape is forced to rectangular.
        m_d.MetCalc = met
        m_d.CarTipo = G2d.Forma.Rettangolare
        m_d.CarQuota = crt.Z0
        m_d.CarRettLatoX = crt.LatoX
        m_d.CarRettLatoY = crt.LatoY
        ' The circular radius gets the mean of the two sides: 200 by 300 gives 250.
        m_d.CarCircRaggio = 0.5 * (crt.LatoX + crt.LatoY)
        m_d.CarValori = val
        m_d.Stratigrafia = sst
        ' Leaves the element through XmlConv.XmlEsciDaElemento with the recorded parent depth.
        XmlConv.XmlEsciDaElemento(rdr, dep_padre)

    End Sub

    ''' <summary>
    ''' Reads the version 2 children in write order: Campi, data, options, results. The first early
    ''' end leaves every later part unchanged.
    ''' </summary>
    Private Sub ConvertiDaXmlV2(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        ' The dispatcher left the reader on the versione attribute, so it goes back to the element
        ' before Depth is recorded.
        rdr.MoveToElement()
        Dim dep_padre As Integer = rdr.Depth
        rdr.Read()
        If rdr.Depth <= dep_padre Then Exit Sub
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= dep_padre Then Exit Sub
        Loop
        ' The base-class fields are read first, as ConvertiInXmlV2 writes them.
        c.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= dep_padre Then Exit Sub
        Loop
        m_d.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= dep_padre Then Exit Sub
        Loop
        m_o.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= dep_padre Then Exit Sub
        Loop
        ' Results come last, so data and options are already in place when m_r reads its part.
        m_r.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, dep_padre)
    End Sub

    ''' <summary>
    ''' Shadows the base name. An empty or Nothing prefix gives "ModCedoEdo"; "ns" gives
    ''' "ns:ModCedoEdo".
    ''' </summary>
    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModCedoEdo"
        Else
            Return ns_prefix & ":ModCedoEdo"
        End If
    End Function

#End Region

#Region " ModModello "

    ''' <summary>
    ''' After base construction, AsmControl.AsmStatusCheck gets the runtime type and the new
    ''' instance.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AsmControl.AsmStatusCheck(Me.GetType(), Me, True)
    End Sub

    ''' <summary>
    ''' Saving always produces version 2.
    ''' </summary>
    Protected Overloads Overrides Sub ConvertiDerivataInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        ConvertiInXmlV2(wrt, ns_uri, c)
    End Sub

    ''' <summary>
    ''' Checks the element name and that versione is the first attribute, then picks the reader by
    ''' version.
    ''' </summary>
    Protected Overloads Overrides Sub ConvertiDerivataDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModCedoEdo" Then
            Throw New ErrXmlConvNomeElementoException("ModCedoEdo", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("ModCedoEdo", "versione")
        End If
        Select Case rdr.Value
            Case ms_ver_xml_1
                Call ConvertiDaXmlV1(rdr, ns_uri)
                ' Version 1 holds no Campi, so the base fields are reset with Reimposta after
                ' reading.
                c.Reimposta()
            Case ms_ver_xml_2
                Call ConvertiDaXmlV2(rdr, ns_uri, c)
            Case Else
                ' Any version other than 1.0 or 2.0 raises the version exception.
                Throw New ErrXmlConvVersioneException("ModCedoEdo", rdr.Value)
        End Select
    End Sub

    ''' <summary>
    ''' The base comparison runs first, then data, options and results are compared with
    ''' Object.Equals.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is ModCedoEdo Then Return False
        Dim oth As ModCedoEdo = DirectCast(obj, ModCedoEdo)
        If Not Object.Equals(Me.m_d, oth.m_d) Then Return False
        If Not Object.Equals(Me.m_o, oth.m_o) Then Return False
        If Not Object.Equals(Me.m_r, oth.m_r) Then Return False
        Return True
    End Function

#End Region

#Region " Proprieta' pubbliche "

    ''' <summary>
    ''' Field initializers run in declaration order, and m_r is built from m_d and m_o, so these two
    ''' must stay declared above it.
    ''' </summary>
    Private m_d As New ModCedoEdoDati
    Private m_o As New ModCedoEdoOpzioni
    ''' <summary>
    ''' The results hold references to this model's data and options; Clone re-points them on
    ''' copies.
    ''' </summary>
    Private m_r As New ModCedoEdoRisultati(m_d, m_o)

    ''' <summary>
    ''' Returns the live data object; changes made through it affect the next calculation, drawing
    ''' and report.
    ''' </summary>
    Public ReadOnly Property Dati() As ModCedoEdoDati
        Get
            Return m_d
        End Get
    End Property

    ''' <summary>
    ''' Opzioni dell' operazione di calcolo.
    ''' </summary>
    Public ReadOnly Property Opzioni() As ModCedoEdoOpzioni
        Get
            Return m_o
        End Get
    End Property

    ''' <summary>
    ''' Recupera un riferimento ai risultati delle operazioni di calcolo eseguite sui dati indicati,
    ''' secondo le opzioni specificate.
    '''</summary>
    Public ReadOnly Property Risultati() As ModCedoEdoRisultati
        Get
            Return m_r
        End Get
    End Property

#End Region

#Region " Calcolo "

    ''' <summary>
    ''' The three overrides give the base class the same m_d, m_o and m_r instances that the public
    ''' properties expose.
    ''' </summary>
    Protected Overrides ReadOnly Property DatiCalcolo() As ModDati
        Get
            Return m_d
        End Get
    End Property

    Protected Overrides ReadOnly Property OpzioniCalcolo() As ModOpzioni
        Get
            Return m_o
        End Get
    End Property

    Protected Overrides ReadOnly Property RisultatiCalcolo() As ModRisultati
        Get
            Return m_r
        End Get
    End Property

    ''' <summary>
    ''' For each load condition, computes per-strip stresses under the foundation and edometric
    ''' settlement. Works in four stages: notable elevations, strip allocation in m_r, stresses,
    ''' then settlement accumulated from the deepest strip upward. Always returns True.
    ''' </summary>
    Protected Overrides Function EseguiCalcolo(ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' elenco di quote notevoli
        Dim qno As New SDaVetDouble
        Dim o As Integer
        Dim o_str As Integer
        Dim o_car As Integer
        Dim dp As Double
        Dim per As Double
        Dim dsg0 As Double
        Dim dsg1 As Double

        ' dp is a characteristic size and per the loaded area. A 200 by 300 rectangle gives dp 250
        ' and per 60000; a circle of radius 100 gives dp 200 and per about 31416. Any other shape
        ' leaves both at 0.
        Select Case m_d.CarTipo
            Case G2d.Forma.Rettangolare
                dp = 0.5 * (m_d.CarRettLatoX + m_d.CarRettLatoY)
                per = m_d.CarRettLatoX * m_d.CarRettLatoY
            Case G2d.Forma.Circolare
                dp = 2 * m_d.CarCircRaggio
                per = Math.PI * m_d.CarCircRaggio * m_d.CarCircRaggio
        End Select

        ' Four fixed elevations plus one per layer.
        qno.Numero = m_d.StrNumero + 4

        ' quote notevoli forzate
        qno.Elemento(0) = m_d.CarQuota
        ' Index 0 is the foundation level, index 1 the top of the first layer.
        qno.Elemento(1) = m_d.Stratigrafia.Strato(0).z0
        ' The lower bound is 300 below the last layer's top, but never shallower than 2·dp below
        ' the foundation. With CarQuota 0 and dp 250: a last layer at -500 gives -800 (kept); one
        ' at -100 gives -400, which is moved to -500.
        qno.Elemento(2) = m_d.Stratigrafia.Strato(m_d.Stratigrafia.StrNumero - 1).z0 - 300
        If qno.Elemento(2) > m_d.CarQuota - 2 * dp Then qno.Elemento(2) = m_d.CarQuota - 2 * dp
        ' The water table elevation is always added, even when the water table is not active;
        ' values above CarQuota are removed next.
        qno.Elemento(3) = m_d.FaldaZ0

        'quote notevoli automatiche
        For o_str = 0 To m_d.StrNumero - 1
            ' Layer tops fill slots from 4 onward, so the notable elevations include every layer
            ' boundary.
            qno.Elemento(4 + o_str) = m_d.StrQuota(o_str)
        Next

        ' elimino le quote maggiori della z0
        qno.EliminaMaggiori(m_d.CarQuota)
        ' ordino
        qno.OrdDecrescente()
        ' tolgo eventuali doppioni
        qno.OrdEliminaDoppi()
        ' effettuo il controllo dell' distanza massima
        qno.OrdDeltaMax(m_o.CalDzMin)
        'Assegno la variabile delle quote notevoli
        m_r.QuoteNotevoli = qno
        ' alloco la memoria per i risultati
        m_r.Imposta(m_d.CarNumero)

        ' One vertical sounding is built before the loop and used for every condition, since the
        ' geostatic stresses do not depend on the load.
        Dim sts As GeoSondStrPiana2d = m_d.Stratigrafia.SondaggioVerticale()
        Dim cdc As RisCedimenti

        ' ciclo dei calcoli per ciascun condizione di carico
        For o_car = 0 To m_d.CarNumero - 1

            ' Uniform contact pressure is load divided by area: 60000 on 60000 gives 1. A zero or
            ' negative load, or a zero area, gives 0.
            If m_d.CarValore(o_car) > 0 AndAlso per > 0 Then
                dsg0 = m_d.CarValore(o_car) / per
            Else
                dsg0 = 0
            End If

            'Recupero cedimento sullo strato
            cdc = m_r.Cedimenti(o_car)
            ' QuoteNotevoli and Imposta must already have run, since StriNum and the strip
            ' geometry are read from m_r here.
            cdc.Tensioni.Imposta(m_r.StriNum, 5)
            'Recupero la tensione in presenza della terra
            dsg1 = sts.TensSigma1v(m_d.CarQuota)

            ' dsg1 is the effective stress at the foundation level, subtracted from the overload
            ' to give net overload. Columns 0 to 2 are filled for every strip, including those
            ' above the foundation.
            For o = 0 To m_r.StriNum - 1

                cdc.Tensioni.Elemento(o, 0) = sts.TensSigmav(m_r.StriZMed(o))
                cdc.Tensioni.Elemento(o, 1) = sts.TensPressNeut(m_r.StriZMed(o))
                cdc.Tensioni.Elemento(o, 2) = sts.TensSigma1v(m_r.StriZMed(o))

                ' Strips whose mid-elevation is above the foundation level get no overload and no
                ' net overload.
                If m_r.StriZMed(o) > m_d.CarQuota Then
                    'Se la striscia si trova sopra all'appoggio, assegno valore di sigma 0
                    cdc.Tensioni.Elemento(o, 3) = 0
                    cdc.Tensioni.Elemento(o, 4) = 0
                Else
                    ' variazione netta delle tensioni efficaci
                    Select Case m_d.CarTipo
                        Case G2d.Forma.Rettangolare
                            'Assegno la variazione di tensione verticale dovuta al carico
                            cdc.Tensioni.Elemento(o, 3) = Geo.SigmaZAreaRettangolo(0.5 * m_d.CarRettLatoX, 0.5 * m_d.CarRettLatoY, m_d.CarQuota - m_r.StriZMed(o), m_d.CarRettLatoX, m_d.CarRettLatoY, dsg0)
                        Case G2d.Forma.Circolare
                            'Assegno la variazione di tensione verticale dovuta al carico
                            cdc.Tensioni.Elemento(o, 3) = Geo.SigmaZAreaCerchio(m_d.CarQuota - m_r.StriZMed(o), m_d.CarCircRaggio, dsg0)
                        Case Else
                            cdc.Tensioni.Elemento(o, 3) = 0
                    End Select
                    ' Net overload is overload minus the stress removed at the foundation level,
                    ' never negative: 0.8 − 0.3 gives 0.5, while 0.2 − 0.3 is clamped to 0.
                    cdc.Tensioni.Elemento(o, 4) = cdc.Tensioni.Elemento(o, 3) - dsg1
                    If cdc.Tensioni.Elemento(o, 4) < 0 Then cdc.Tensioni.Elemento(o, 4) = 0
                End If
            Next

            'Dimensiona la matrice dei cedimenti
            cdc.Cedimenti.Imposta(qno.Numero, 4)
            ' The loop goes from the deepest strip up, so the strip below (o + 1) already has its
            ' cumulative value when each strip is processed.
            For o = m_r.StriNum - 1 To 0 Step -1

                'Recupera indice dello strato
                o_str = m_d.Stratigrafia.StrIndice(m_r.StriZMed(o))

                ' variazione netta delle tensioni
                If o_str > -1 Then
                    ' StrIndice returns -1 when the mid-elevation lies in no layer. Only strips
                    ' inside a layer get a height and a computed settlement.
                    cdc.Cedimenti.Elemento(o, 0) = m_r.StriH(o)
                    'Verifica il modello utilizzato e modulo edometrico usato nel calcolo
                    Dim cer As Double
                    'Variabili appoggio
                    Dim rr As Double
                    Dim cr As Double
                    Dim ocr As Double
                    Dim mv As Double
                    Dim cc As Double
                    Dim e As Double

                    ' Each method puts a strain in column 1 and a local settlement in column 2.
                    ' The first three multiply a compressibility by net overload; the last two get
                    ' both values from a Geo routine.
                    Select Case m_d.MetCalc
                        Case ModMetodo.ConMvDiretto
                            'Recupera il modulo edometrico dello strato in uso
                            cer = m_d.Stratigrafia.Strato(o_str).Terra.Mv0Mv
                            'Variante con calcolo di mv
                            cdc.Cedimenti.Elemento(o, 1) = cer * cdc.Tensioni.Elemento(o, 4)
                            ' Local settlement is height times strain. With mv 0.01, net 0.5 and
                            ' height 50: strain 0.005, settlement 0.25.
                            cdc.Cedimenti.Elemento(o, 2) = m_r.StriH(o) * cdc.Cedimenti.Elemento(o, 1)
                        ' RR, CR and OCR of the layer go to Geo.MvRapporti with the final stress
                        ' (σ'v + qn) and the initial σ'v. The resulting mv is then used like a
                        ' directly entered one.
                        Case ModMetodo.ConMvDaRapporti
                            'Recupera i parametri edometrici dello strato utilizzato
                            rr = m_d.Stratigrafia.Strato(o_str).Terra.Mv1Rr
                            cr = m_d.Stratigrafia.Strato(o_str).Terra.Mv1Cr
                            ocr = m_d.Stratigrafia.Strato(o_str).Terra.OCR
                            'calcola il modulo edometrico
                            mv = Geo.MvRapporti(rr, cr, ocr, cdc.Tensioni.Elemento(o, 2) + cdc.Tensioni.Elemento(o, 4), cdc.Tensioni.Elemento(o, 2))
                            'calcola cedimento con nuovo modulo edometrico
                            cdc.Cedimenti.Elemento(o, 1) = mv * cdc.Tensioni.Elemento(o, 4)
                            cdc.Cedimenti.Elemento(o, 2) = m_r.StriH(o) * cdc.Cedimenti.Elemento(o, 1)
                        ' Same as above, but Geo.MvIndici also needs the layer's void ratio e, and
                        ' its compression and recompression indices replace RR and CR.
                        Case ModMetodo.ConMvDaIndici
                            'Recupera i parametri edometrici dello strato utilizzato
                            cr = m_d.Stratigrafia.Strato(o_str).Terra.Mv2Cr
                            cc = m_d.Stratigrafia.Strato(o_str).Terra.Mv2Cc
                            e = m_d.Stratigrafia.Strato(o_str).Terra.e
                            ocr = m_d.Stratigrafia.Strato(o_str).Terra.OCR
                            'Calcolo modulo edometrico
                            mv = Geo.MvIndici(cr, cc, e, ocr, cdc.Tensioni.Elemento(o, 2) + cdc.Tensioni.Elemento(o, 4), cdc.Tensioni.Elemento(o, 2))
                            'calcola cedimento con nuovo modulo edometrico
                            cdc.Cedimenti.Elemento(o, 1) = mv * cdc.Tensioni.Elemento(o, 4)
                            cdc.Cedimenti.Elemento(o, 2) = m_r.StriH(o) * cdc.Cedimenti.Elemento(o, 1)
                        ' Geo.CedEdoDaRapporti gets the strip height, σ'v, net overload, RR, CR
                        ' and OCR, and fills desa and desr. They are reset to 0 so a branch never
                        ' reuses values.
                        Case ModMetodo.ConRapportiDiretto
                            'Recupera i parametri edometrici dello strato utilizzato
                            rr = m_d.Stratigrafia.Strato(o_str).Terra.Mv1Rr
                            cr = m_d.Stratigrafia.Strato(o_str).Terra.Mv1Cr
                            ocr = m_d.Stratigrafia.Strato(o_str).Terra.OCR
                            Dim desa As Double = 0
                            Dim desr As Double = 0
                            'Metodo con calcolo cedimento con rapporti di compressibilita'
                            Geo.CedEdoDaRapporti(m_r.StriH(o), cdc.Tensioni.Elemento(o, 2), cdc.Tensioni.Elemento(o, 4), rr, cr, ocr, desa, desr)
                            ' desa goes to the strain column and desr to the local settlement
                            ' column, in the order the routine fills them.
                            cdc.Cedimenti.Elemento(o, 1) = desa
                            cdc.Cedimenti.Elemento(o, 2) = desr
                        ' Index variant: Geo.CedEdoDaIndici also receives the void ratio e and
                        ' fills desa and desr the same way.
                        Case ModMetodo.ConIndiciDiretto
                            'Recupera i parametri edometrici dello strato utilizzato
                            cr = m_d.Stratigrafia.Strato(o_str).Terra.Mv2Cr
                            cc = m_d.Stratigrafia.Strato(o_str).Terra.Mv2Cc
                            e = m_d.Stratigrafia.Strato(o_str).Terra.e
                            ocr = m_d.Stratigrafia.Strato(o_str).Terra.OCR
                            Dim desa As Double = 0
                            Dim desr As Double = 0
                            'Metodo con calcolo cedimento con indici di compressibilita'
                            Geo.CedEdoDaIndici(m_r.StriH(o), cdc.Tensioni.Elemento(o, 2), cdc.Tensioni.Elemento(o, 4), cr, cc, e, ocr, desa, desr)
                            cdc.Cedimenti.Elemento(o, 1) = desa
                            cdc.Cedimenti.Elemento(o, 2) = desr
                    End Select

                    ' The deepest strip starts the sum; every other strip adds its own settlement
                    ' to the one below. With local values 0.3, 0.2 and 0.1 going up from the
                    ' bottom, the totals are 0.3, 0.5 and 0.6.
                    If o = m_r.StriNum - 1 Then
                        cdc.Cedimenti.Elemento(o, 3) = cdc.Cedimenti.Elemento(o, 2)
                    Else
                        cdc.Cedimenti.Elemento(o, 3) = cdc.Cedimenti.Elemento(o + 1, 3) + cdc.Cedimenti.Elemento(o, 2)
                    End If

                Else
                    ' A strip outside every layer contributes nothing but still carries the total
                    ' from below, so the column 3 sum continues.
                    cdc.Cedimenti.Elemento(o, 0) = 0
                    cdc.Cedimenti.Elemento(o, 1) = 0
                    cdc.Cedimenti.Elemento(o, 2) = 0
                    If o = m_r.StriNum - 1 Then
                        cdc.Cedimenti.Elemento(o, 3) = 0
                    Else
                        cdc.Cedimenti.Elemento(o, 3) = cdc.Cedimenti.Elemento(o + 1, 3)
                    End If

                End If

            Next

        Next

        ' No failure path reports through eer; the method returns True on every path.
        Return True
    End Function

#End Region

#Region " Disegno "

    ''' <summary>
    ''' Styles first, then soil, then the foundation, diagrams and texts for the condition
    ''' CedimentoMax returns. These three are drawn only when that index and settlement are not
    ''' negative.
    ''' </summary>
    Protected Overrides Sub EseguiDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        Dim o_car As Integer
        Dim ced As Double

        ' scale per il disegno
        Call CreaStiliDisegno(dis, ind)
        Call DisegnaTerreno(dis)
        ' This overload of CedimentoMax fills both the condition index and its settlement.
        ' DisegnaFond, DisegnaDiag and DisegnaTesti all use the same index.
        Call m_r.CedimentoMax(o_car, ced)

        If o_car >= 0 And ced >= 0 Then
            Call DisegnaFond(dis, ind, o_car)
            Call DisegnaDiag(dis, o_car)
            Call DisegnaTesti(dis, ind, o_car)
        End If
    End Sub

#End Region

#Region " Relazione "

    ''' <summary>
    ''' Builds the report: title, optional drawing, method description, stratigraphy, foundation,
    ''' load conditions, settlement per condition, and a strip-by-strip table for the condition with
    ''' the largest settlement.
    ''' </summary>
    Protected Overrides Sub EseguiRelazioneCompleta(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)
        Dim o_car As Integer
        Dim ris As RisCedimenti
        Dim par As RelEParagrafo
        Dim tab As RelETabella
        Dim tbr As RelTabRiga
        Dim tbc As RelTabCella
        Dim tit As RelETitolo
        Dim img As RelEImmagine
        Dim imf As String
        Dim opz As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim mxced As Double
        ' Numbers are rounded to the base unit at order -2. Cells below set -5, -4 or -3 for a
        ' while and set it back to -2 right after.
        opz.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
        opz.OpzioniNumero.OrdineBase = -2

        ' titolo di sezione
        If String.IsNullOrEmpty(Me.Descrizione) Then
            ' Report title at level 1; a non-empty Descrizione is appended in parentheses.
            tit = New RelETitolo("Valutazione dei cedimenti di una fondazione superficiale.", 1, rel)
        Else
            tit = New RelETitolo(String.Format("Valutazione dei cedimenti di una fondazione superficiale ({0}).", Me.Descrizione), 1, rel)
        End If

        ' disegno
        If ind.InserisciImmagini Then
            ' The drawing is rendered as JPEG to a temporary file path, with every drawing
            ' element, and then embedded at the maximum width from ind.
            imf = System.IO.Path.GetTempFileName
            Call ImmagineModello(imf, Drawing.Imaging.ImageFormat.Jpeg, New Model.IndicazioniDisegno(ind, Model.IndicazioniDisegno.ElementiDisegno.Tutti), ind.PixelImmagini)
            img = New RelEImmagine(imf, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.Massime, Convert.ToSingle(ind.MaxLarghezzaImmagini), Convert.ToSingle(ind.MaxLarghezzaImmagini), rel)
            ' The caption colours match the polylines in DisegnaDiagTens and DisegnaDiagDefo:
            ' green, red, blue and purple.
            img.DidInserisci("Diagrammi di tensione e cedimento totale, in funzione della quota. ")
            img.DidInserisci("Tensioni [daN/cm")
            img.DidInserisci("2", RelStileTes.RelPosTesto.Apice)
            img.DidInserisci("]:")
            img.DidInserisci("efficace geostatica (verde)", New RelStileTes(System.Drawing.Color.Green))
            img.DidInserisci(", ")
            img.DidInserisci("sovraccarico (rosso)", New RelStileTes(System.Drawing.Color.Red))
            img.DidInserisci(", ")
            img.DidInserisci("netta (blu)", New RelStileTes(System.Drawing.Color.Blue))
            img.DidInserisci(". ")
            img.DidInserisci("Cedimenti (viola)", New RelStileTes(System.Drawing.Color.Purple))
            img.DidInserisci(" in [cm].")
        End If

        'Relazione sul Metodo
        tit = New RelETitolo("Descrizione del metodo di calcolo.", 2, rel)
        ' The method text names the footing shape; any shape other than rectangular or circular is
        ' printed as ERRORE.
        par = New RelEParagrafo(rel)
        par.Inserisci("Viene valutato il cedimento di una fondazione ")
        Select Case m_d.CarTipo
            Case G2d.Forma.Rettangolare
                par.Inserisci("rettangolare")
            Case G2d.Forma.Circolare
                par.Inserisci("circolare")
            Case Else
                par.Inserisci("ERRORE")
        End Select
        ' The maximum strip height in the text comes from m_o.CalDzMin with one decimal.
        par.Inserisci(" con distribuzione delle pressioni uniformi sul terreno. La deformazione verticale viene calcolata in funzione del coefficiente di compressibilita' del terreno e dell'incremento della pressione verticale efficace, valutato secondo il modello elastico. " & _
                      "Lo stato di sforzo verticale dovuto al carico viene valutato lungo la verticale al di sotto del centro della fondazione, dove e' massimo. " & _
                      "Da questo valore viene sottratta la tensione verticale efficace geostatica corrispondente alla quota dello scavo. Le deformazioni sono quindi funzione dell'incremento di carico netto. " & _
                      "Il terreno viene suddiviso in una serie di strisce con altezza massima pari a " & _
                      String.Format("{0:N1}", m_o.CalDzMin) & _
                      " cm, ed il cedimento edometrico totale e' dato dalla somma delle deformazioni su ciascuna porzione per il relativo spessore. " & _
                      "Questo procedimento è noto come ""metodo monodimensionale"" (Terzaghi, 1943). " & _
                      "Secondo vari Autori, nel caso di argille tenere il cedimento così stimato corrisponde all'aliquota dovuta al processo di consolidazione, ed il cedimento immediato è pari al 10% di tale valore. " & _
                      "Nel caso di argille consistenti, invece, la stima effettuata corrisponde al cedimento totale, ed il cedimento immediato rappresenta un'aliquota del 30%÷60% di tale valore.")

        ' descrizione fondazione e terreno
        tit = New RelETitolo("Descrizione della fondazione.", 2, rel)
        par = New RelEParagrafo(rel)
        par.Inserisci("Segue la caratterizzazione della stratigrafia:")
        ' Stratigraphy table: one header row, then one row per layer.
        tab = New RelETabella(rel)
        tbr = New RelTabRiga(tab)
        tbc = New RelTabCella(tbr)
        tbc.Inserisci("Nome")
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc = New RelTabCella(tbr)
        tbc.Inserisci("Quota iniziale ")
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)

        tbc = New RelTabCella(tbr)
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        tbc.Inserisci("d", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
        tbc.Inserisci(" ")
        tbc.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, opz.OpzioniSimbolo)
        tbc = New RelTabCella(tbr)
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        tbc.Inserisci("t", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
        tbc.Inserisci(" ")
        tbc.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, opz.OpzioniSimbolo)

        tbc = New RelTabCella(tbr)
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc.Inserisci("OCR")
        ' The extra header columns depend on the method and must match the Select Case in the row
        ' loop, or the values shift under the wrong headings.
        Select Case m_d.MetCalc
            Case ModCedoEdo.ModMetodo.ConMvDiretto
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("m")
                tbc.Inserisci("v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                tbc.Inserisci(" ")
                tbc.Inserisci(UMisGrandezza.InversoPressione, ind.UMSistema, opz.OpzioniSimbolo)
            Case ModCedoEdo.ModMetodo.ConMvDaRapporti
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("RR")
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("CR")
            Case ModCedoEdo.ModMetodo.ConMvDaIndici
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("c")
                tbc.Inserisci("r", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("c")
                tbc.Inserisci("c", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
            Case ModCedoEdo.ModMetodo.ConRapportiDiretto
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("RR")
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("CR")
            Case ModCedoEdo.ModMetodo.ConIndiciDiretto
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("c")
                tbc.Inserisci("r", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("c")
                tbc.Inserisci("c", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
        End Select
        ' Despite the variable's name, this loop runs over layers, not load conditions.
        For o_car = 0 To m_d.StrNumero - 1
            tbr = New RelTabRiga(tab)
            tbc = New RelTabCella(tbr)
            tbc.Inserisci(m_d.StrNome(o_car))
            tbc = New RelTabCella(tbr)
            tbc.Inserisci(m_d.StrQuota(o_car), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)
            tbc = New RelTabCella(tbr)
            ' Unit weights are rounded at order -5; the base order -2 is set back before the OCR
            ' cell.
            opz.OpzioniNumero.OrdineBase = -5
            tbc.Inserisci(m_d.StrGd(o_car), UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, opz.OpzioniNumero)
            tbc = New RelTabCella(tbr)
            tbc.Inserisci(m_d.StrGt(o_car), UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, opz.OpzioniNumero)
            opz.OpzioniNumero.OrdineBase = -2
            tbc = New RelTabCella(tbr)
            tbc.Inserisci(String.Format("{0:N2}", m_d.StrOCR(o_car)))
            Select Case m_d.MetCalc
                Case ModCedoEdo.ModMetodo.ConMvDiretto
                    tbc = New RelTabCella(tbr)
                    ' mv is printed with its inverse-pressure unit at order -4; the other methods
                    ' print plain numbers with four decimals.
                    opz.OpzioniNumero.OrdineBase = -4
                    tbc.Inserisci(m_d.StrMv0Mv(o_car), UMisGrandezza.InversoPressione, ind.UMSistema, opz.OpzioniNumero)
                    opz.OpzioniNumero.OrdineBase = -2
                Case ModCedoEdo.ModMetodo.ConMvDaRapporti
                    tbc = New RelTabCella(tbr)
                    tbc.Inserisci(String.Format("{0:N4}", m_d.StrMv1RR(o_car)))
                    tbc = New RelTabCella(tbr)
                    tbc.Inserisci(String.Format("{0:N4}", m_d.StrMv1CR(o_car)))
                Case ModCedoEdo.ModMetodo.ConMvDaIndici
                    tbc = New RelTabCella(tbr)
                    tbc.Inserisci(String.Format("{0:N4}", m_d.StrMv2cr(o_car)))
                    tbc = New RelTabCella(tbr)
                    tbc.Inserisci(String.Format("{0:N4}", m_d.StrMv2cc(o_car)))
                Case ModCedoEdo.ModMetodo.ConRapportiDiretto
                    tbc = New RelTabCella(tbr)
                    tbc.Inserisci(String.Format("{0:N4}", m_d.StrMv1RR(o_car)))
                    tbc = New RelTabCella(tbr)
                    tbc.Inserisci(String.Format("{0:N4}", m_d.StrMv1CR(o_car)))
                Case ModCedoEdo.ModMetodo.ConIndiciDiretto
                    tbc = New RelTabCella(tbr)
                    tbc.Inserisci(String.Format("{0:N4}", m_d.StrMv2cr(o_car)))
                    tbc = New RelTabCella(tbr)
                    tbc.Inserisci(String.Format("{0:N4}", m_d.StrMv2cc(o_car)))
            End Select
        Next
        ' The water table level is reported only when it is active.
        If m_d.FaldaAttiva Then
            par = New RelEParagrafo(rel)
            par.Inserisci("La falda si trova alla quota di ")
            par.Inserisci(m_d.FaldaZ0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz)
            par.Inserisci(".")
        End If

        par = New RelEParagrafo(rel)
        par.Inserisci("Segue la descrizione della fondazione:")
        tab = New RelETabella(rel)
        ' Rectangular footings list width and depth, circular ones list the radius. The foundation
        ' level row follows for every shape.
        Select Case m_d.CarTipo
            Case G2d.Forma.Rettangolare
                ' rettangolare
                tbr = New RelTabRiga(tab)
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("Larghezza ")
                tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)
                tbc = New RelTabCella(tbr)
                tbc.Inserisci(m_d.CarRettLatoX, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)
                tbr = New RelTabRiga(tab)
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("Profondita' ")
                tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)
                tbc = New RelTabCella(tbr)
                tbc.Inserisci(m_d.CarRettLatoY, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)
            Case G2d.Forma.Circolare
                ' circolare
                tbr = New RelTabRiga(tab)
                tbc = New RelTabCella(tbr)
                tbc.StileCrea()
                tbc.Stile.SfoColore = Drawing.Color.LightGray
                tbc.Inserisci("Raggio ")
                tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)
                tbc = New RelTabCella(tbr)
                tbc.Inserisci(m_d.CarCircRaggio, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)
        End Select
        tbr = New RelTabRiga(tab)
        tbc = New RelTabCella(tbr)
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc.Inserisci("Quota ")
        tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)
        tbc = New RelTabCella(tbr)
        tbc.Inserisci(m_d.CarQuota, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)

        par = New RelEParagrafo(rel)
        par.Inserisci("Segue la tabella delle condizioni di carico:")
        tab = New RelETabella(rel)
        tbr = New RelTabRiga(tab)
        tbc = New RelTabCella(tbr)
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc.Inserisci("Numero")
        tbc = New RelTabCella(tbr)
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc.Inserisci("Nome")
        tbc = New RelTabCella(tbr)
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc.Inserisci("N ")
        tbc.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, opz.OpzioniSimbolo)
        ' One row per load condition: a 1-based number, the name from the data's default indexer,
        ' and the load.
        For o_car = 0 To m_d.CarNumero - 1
            tbr = New RelTabRiga(tab)
            tbc = New RelTabCella(tbr)
            tbc.Inserisci((o_car + 1).ToString)
            tbc = New RelTabCella(tbr)
            tbc.Inserisci(m_d(o_car))
            tbc = New RelTabCella(tbr)
            tbc.Inserisci(m_d.CarValore(o_car), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, opz.OpzioniNumero)
        Next

        ' risultati
        tit = New RelETitolo("Risultati.", 2, rel)

        par = New RelEParagrafo(rel)
        par.Inserisci("Segue l'elenco dei cedimenti corrispondenti a ciascuna condizione di carico.")
        tab = New RelETabella(rel)
        tbr = New RelTabRiga(tab)
        tbc = New RelTabCella(tbr)
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc.Inserisci("Cond.")
        tbc = New RelTabCella(tbr)
        tbc.StileCrea()
        tbc.Stile.SfoColore = Drawing.Color.LightGray
        tbc.Inserisci("Cedimento")
        tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)
        ' This overload of CedimentoMax takes one index and returns the settlement of that
        ' condition.
        For o_car = 0 To m_d.CarNumero - 1
            tbr = New RelTabRiga(tab)
            tbc = New RelTabCella(tbr)
            tbc.Inserisci((o_car + 1).ToString)
            tbc = New RelTabCella(tbr)
            tbc.Inserisci(m_r.CedimentoMax(o_car), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)
        Next

        ' With several conditions, the two-argument CedimentoMax picks the worst condition and its
        ' settlement. With one condition, index 0 is used directly.
        If m_d.CarNumero > 1 Then
            Call m_r.CedimentoMax(o_car, mxced)
        Else
            o_car = 0
            mxced = m_r.CedimentoMax(0)
        End If

        ' The legend appears only when there is settlement. With several conditions, it also names
        ' the chosen condition, 1-based.
        If mxced > 0 Then

            ' scrivo la relazione per la condizione di carico corrispondente al cedimento maggiore
            If m_d.CarNumero > 1 Then
                par = New RelEParagrafo(rel)
                par.Inserisci("La tabella successiva riassume i risultati del calcolo per la condizione di carico ".ToString & (o_car + 1).ToString & ", a cui corrisponde il cedimento maggiore, utilizzando la seguente legenda: ")
            Else
                par = New RelEParagrafo(rel)
                par.Inserisci("La tabella successiva riassume i risultati del calcolo utilizzando la seguente legenda: ")
            End If
            par.Inserisci("z")
            par.Inserisci("m,rel", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(" = quota media della striscia relativa al piano di posa, ")
            par.Inserisci("D", RelStileTes.RelCarTipo.Greco)
            par.Inserisci("h = altezza della striscia, ")
            par.Inserisci("s", New RelStileTes(RelStileTes.RelCarTipo.Greco))
            par.Inserisci("v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
            par.Inserisci(" = tensione verticale totale geostatica (alla quota media), ")
            par.Inserisci("u = pressione neutra (alla quota media), ")
            par.Inserisci("s", New RelStileTes(RelStileTes.RelCarTipo.Greco))
            par.Inserisci("'")
            par.Inserisci("v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
            par.Inserisci(" = tensione verticale efficace geostatica (alla quota media), ")
            par.Inserisci("q = sovraccarico (alla quota media), ")
            par.Inserisci("q")
            par.Inserisci("n", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(" = sovraccarico netto (alla quota media), ")
            par.Inserisci("e", RelStileTes.RelCarTipo.Greco)
            par.Inserisci(" = deformazione locale, ")
            par.Inserisci("D", RelStileTes.RelCarTipo.Greco)
            par.Inserisci("s = cedimento locale, ")
            par.Inserisci("z = quota assoluta superiore della striscia, ")
            par.Inserisci("s")
            par.Inserisci("tot", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(" = cedimento totale (alla quota superiore).")

        End If
        ' The detailed table uses the results of the chosen condition. A zero or negative maximum
        ' prints the no-settlement sentence instead.
        If mxced > 0 Then

            'stampa dei cedimenti per la condizione di carico scelta
            ris = m_r.Cedimenti(o_car)

            tab = New RelETabella(rel)
            tbr = New RelTabRiga(tab)
            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("z")
            tbc.Inserisci("m,rel", RelStileTes.RelPosTesto.Pedice)
            tbc.Inserisci(" ")
            tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)
            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("D", RelStileTes.RelCarTipo.Greco)
            tbc.Inserisci("h ")
            tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)

            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("s", New RelStileTes(RelStileTes.RelCarTipo.Greco))
            tbc.Inserisci("v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
            tbc.Inserisci(" ")
            tbc.Inserisci(UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, opz.OpzioniSimbolo)

            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("u ")
            tbc.Inserisci(UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, opz.OpzioniSimbolo)

            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("s", New RelStileTes(RelStileTes.RelCarTipo.Greco))
            tbc.Inserisci("'")
            tbc.Inserisci("v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
            tbc.Inserisci(" ")
            tbc.Inserisci(UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, opz.OpzioniSimbolo)

            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("q ")
            tbc.Inserisci(UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, opz.OpzioniSimbolo)

            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("q")
            tbc.Inserisci("n", RelStileTes.RelPosTesto.Pedice)
            tbc.Inserisci(" ")
            tbc.Inserisci(UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, opz.OpzioniSimbolo)

            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("e", RelStileTes.RelCarTipo.Greco)
            tbc.Inserisci(" [‰]")

            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("D", RelStileTes.RelCarTipo.Greco)
            tbc.Inserisci("s ")
            tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)

            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("z ")
            tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)

            tbc = New RelTabCella(tbr)
            tbc.StileCrea()
            tbc.Stile.SfoColore = Drawing.Color.LightGray
            tbc.Inserisci("s")
            tbc.Inserisci("tot", RelStileTes.RelPosTesto.Pedice)
            tbc.Inserisci(" ")
            tbc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniSimbolo)

            For i As Integer = 0 To m_r.StriNum - 1
                ' Only strips at or below the foundation level with a positive cumulative
                ' settlement get a row, so empty strips above and below the loaded zone are left
                ' out.
                If m_r.StriZMed(i) <= m_d.CarQuota Then
                    If ris.Cedimenti.Elemento(i, 3) > 0 Then
                        tbr = New RelTabRiga(tab)
                        tbc = New RelTabCella(tbr)
                        ' Depth relative to the foundation: CarQuota −100 and mid-elevation −250
                        ' give 150.
                        tbc.Inserisci(m_d.CarQuota - m_r.StriZMed(i), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)
                        tbc = New RelTabCella(tbr)
                        tbc.Inserisci(ris.Cedimenti.Elemento(i, 0), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)
                        ' The five stresses are printed at rounding order -3, then the base order
                        ' -2 is set back for the strain and length columns.
                        opz.OpzioniNumero.OrdineBase = -3
                        tbc = New RelTabCella(tbr)
                        tbc.Inserisci(ris.Tensioni.Elemento(i, 0), UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, opz.OpzioniNumero)
                        tbc = New RelTabCella(tbr)
                        tbc.Inserisci(ris.Tensioni.Elemento(i, 1), UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, opz.OpzioniNumero)
                        tbc = New RelTabCella(tbr)
                        tbc.Inserisci(ris.Tensioni.Elemento(i, 2), UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, opz.OpzioniNumero)
                        tbc = New RelTabCella(tbr)
                        tbc.Inserisci(ris.Tensioni.Elemento(i, 3), UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, opz.OpzioniNumero)
                        tbc = New RelTabCella(tbr)
                        tbc.Inserisci(ris.Tensioni.Elemento(i, 4), UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, opz.OpzioniNumero)
                        opz.OpzioniNumero.OrdineBase = -2
                        tbc = New RelTabCella(tbr)
                        ' Strain is multiplied by 1000 to match the ‰ header: 0.005 is printed as
                        ' 5.00.
                        tbc.Inserisci(String.Format("{0:N2}", (ris.Cedimenti.Elemento(i, 1) * 1000.0)))
                        tbc = New RelTabCella(tbr)
                        tbc.Inserisci(ris.Cedimenti.Elemento(i, 2), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)
                        tbc = New RelTabCella(tbr)
                        ' The z column prints the results' default indexer for the strip, the same
                        ' value DisegnaDiagDefo uses for its vertical positions.
                        tbc.Inserisci(m_r(i), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)
                        tbc = New RelTabCella(tbr)
                        tbc.Inserisci(ris.Cedimenti.Elemento(i, 3), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz.OpzioniNumero)
                    End If
                End If
            Next

            ' The closing sentence gives the maximum settlement from CedimentoMax, formatted with
            ' the full text options.
            par = New RelEParagrafo(rel)
            par.Inserisci("Il cedimento e' pari a ")
            par.Inserisci(mxced, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, opz)
            par.Inserisci(".")
        Else
            par = New RelEParagrafo(rel)
            par.Inserisci("Il sovraccarico trasmesso dalla fondazione non provoca cedimenti.")
        End If

    End Sub

#End Region

#Region " Clone "

    ''' <summary>
    ''' Clones the data, options and results through their own Clone methods.
    ''' </summary>
    Public Overloads Overrides Function Clone() As ModModello
        Dim res As ModCedoEdo = DirectCast(Me.MemberwiseClone, ModCedoEdo)
        res.m_d = DirectCast(m_d.Clone, ModCedoEdoDati)
        res.m_o = DirectCast(m_o.Clone, ModCedoEdoOpzioni)
        res.m_r = DirectCast(m_r.Clone, ModCedoEdoRisultati)
        ' The cloned results get the cloned data and options back, so a calculation on the copy
        ' does not read the original's objects.
        res.m_r.Dati = res.m_d
        res.m_r.Opzioni = res.m_o
        Return res
    End Function

#End Region

End Class
