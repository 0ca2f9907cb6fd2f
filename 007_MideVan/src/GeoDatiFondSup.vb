Option Strict On
Option Explicit On
Imports System.Xml

''' <summary>
''' Insieme dei dati geomeccanici di fondazione equivalenti,
''' relativamente ad un piano di posa cilindrico
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public NotInheritable Class GeoDatiFondSupCircolare
    Implements ICloneable
    Implements IXmlConvertibile

#Region "Dati di base"
    ''' <summary>
    ''' Indicazione di instabilità (come da costanti)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_insf As GeoFondSup.InstabilitaFondazione = GeoFondSup.InstabilitaFondazione.Nessuno

    ''' <summary>
    ''' Quadrilatero tridimensionale che interseca il piano di posa
    ''' </summary>
    ''' <remarks></remarks>
    Private m_pqc(3) As G3dPunto

    ''' <summary>
    ''' Centro del piano di posa
    ''' </summary>
    ''' <remarks></remarks>
    Private m_cpp As G3dPunto = G3dPunto.Zero

    ''' <summary>
    ''' Sollecitazioni sul piano di posa trasposte sul centro della fondazione
    ''' </summary>
    ''' <remarks></remarks>
    Private m_spp As New SdcSestettoSol

    ''' <summary>
    ''' Versore della base della sezione resistente rispetto al sistema globale
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ppr_vb As G2dVettore = G2dVettore.VersoreIx

    ''' <summary>
    ''' Versore della lunghezza della sezione resistente rispetto al sistema globale
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ppr_vl As G2dVettore = G2dVettore.VersoreJy

    ''' <summary>
    ''' Eccentricità nominale assoluta della base  [m]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_eccb As Double = 0

    ''' <summary>
    ''' Piano di posa equivalente rettangolare
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ppr As New GeoDatiFondSupPianoPosaRettangolare

    ''' <summary>
    ''' Parete rettangolare di sezione resistente per H = 1
    ''' </summary>
    ''' <remarks></remarks>
    Private m_prs_h1 As New GeoDatiFondSupPareteRettangolare

    ''' <summary>
    ''' Parete rettangolare di sezione resistente per H = 0
    ''' </summary>
    ''' <remarks></remarks>
    Private m_prs_h0 As New GeoDatiFondSupPareteRettangolare

#End Region

#Region "Costruzione"

    Public Sub New()
    End Sub

    Public Sub New(ByVal v As GeoDatiFondSupCircolare)
        m_insf = v.m_insf
        ' Exactly four points are copied into this instance's own array. The source must hold
        ' at least four.
        For i As Integer = 0 To 3
            m_pqc(i) = v.m_pqc(i)
        Next
        m_cpp = v.m_cpp
        m_spp = v.m_spp.Clone
        m_ppr_vb = v.m_ppr_vb
        m_ppr_vl = v.m_ppr_vl
        m_eccb = v.m_eccb
        m_ppr = v.m_ppr.Clone
        m_prs_h1 = v.m_prs_h1.Clone
        m_prs_h0 = v.m_prs_h0.Clone
    End Sub

#End Region

#Region "Lettura dati"

    ''' <summary>
    ''' Indicazione di instabilità (come da costanti)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Instabilita() As GeoFondSup.InstabilitaFondazione
        Get
            Return m_insf
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il centro del piano di posa
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <CLSCompliant(False)>
    Public ReadOnly Property Centro() As G3dPunto
        Get
            Return m_cpp
        End Get
    End Property

    ''' <summary>
    ''' Carico normale positivo in compressione  [kN]
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property SolNz() As Double
        Get
            Return m_spp.NorZ
        End Get
    End Property

    ''' <summary>
    ''' Carico tangenziale X  [kN]
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property SolTx() As Double
        Get
            Return m_spp.NorX
        End Get
    End Property

    ''' <summary>
    ''' Carico tangenziale Y  [kN]
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property SolTy() As Double
        Get
            Return m_spp.NorY
        End Get
    End Property

    ''' <summary>
    ''' Momento flettente X ; positivo con versore X antiorario verso Z sulla sinistra del versore Y  [kNm]
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property SolMx() As Double
        Get
            Return m_spp.MomX
        End Get
    End Property

    ''' <summary>
    ''' Momento flettente Y ; positivo con versore Y antiorario verso Z sulla sinistra del versore X  [kNm]
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property SolMy() As Double
        Get
            Return m_spp.MomY
        End Get
    End Property

    ''' <summary>
    ''' Resistenze sulla superficie di fondazione trasposti sul centro di gravità della stessa
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Sollecitazioni() As SdcSestettoSol
        Get
            Return m_spp
        End Get
    End Property

    ''' <summary>
    ''' Eccentricità nominale assoluta della base  [m]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Eccentricita() As Double
        Get
            Return m_eccb
        End Get
    End Property

    ''' <summary>
    ''' Versore per l'asse base
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PprAsseB() As G2dVettore
        Get
            Return m_ppr_vb
        End Get
    End Property

    ''' <summary>
    ''' Versore per l'asse lunghezza
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PprAsseL() As G2dVettore
        Get
            Return m_ppr_vl
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il piano di posa equivalente
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.CLSCompliant(False)> _
    Public ReadOnly Property PprEquivalente() As GeoDatiFondSupPianoPosaRettangolare
        Get
            Return m_ppr
        End Get
    End Property

    ''' <summary>
    ''' Parete rettangolare di sezione resistente per H = 1
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.CLSCompliant(False)> _
    Public ReadOnly Property PrsH1() As GeoDatiFondSupPareteRettangolare
        Get
            Return m_prs_h1
        End Get
    End Property

    ''' <summary>
    ''' Parete rettangolare di sezione resistente per H = 0
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.CLSCompliant(False)> _
    Public ReadOnly Property PrsH0() As GeoDatiFondSupPareteRettangolare
        Get
            Return m_prs_h0
        End Get
    End Property

    ''' <summary>
    ''' Ottiene un vettore che contiene tutte le pareti di sezione resistente
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PrsPareti() As GeoDatiFondSupPareteRettangolare()
        ' The H = 0 wall comes first. The array holds the same objects kept by this instance.
        Dim v(1) As GeoDatiFondSupPareteRettangolare
        v(0) = m_prs_h0
        v(1) = m_prs_h1
        Return v
    End Function

#End Region

#Region "Calcoli"

    ''' <summary>
    ''' Calcola i dati geomeccanici di fondazione equivalenti,
    ''' relativamente ad un piano di posa cilindrico
    ''' </summary>
    ''' <param name="r">Dati descrittivi della fondazione</param>
    ''' <param name="so">Sondaggio geologico</param>
    ''' <param name="vs">Sollecitazioni sul centro della fondazione</param>
    ''' <param name="ps">Punto della superficie di scivolamento</param>
    ''' <returns>True se i dati sono stati calcolati correttamente, False in caso contrario</returns>
    ''' <remarks></remarks>
    <System.CLSCompliant(False)> _
    Friend Function Calcola(ByVal r As IGeoFondSupCircolare, _
                            ByVal so As IGeoSondaggioVerticale, _
                            ByVal vs As SdcSestettoSol, _
                            ByVal ps As G3dPunto) As Boolean
        ' Forwards to the full overload, passing Err.PattumieraErroriEsteso as the listener.
        Return Calcola(r, so, vs, ps, Err.PattumieraErroriEsteso)
    End Function

    ''' <summary>
    ''' Calcola i dati geomeccanici di fondazione equivalenti,
    ''' relativamente ad un piano di posa cilindrico (aggiunge errori in coda)
    ''' </summary>
    ''' <param name="r">Dati descrittivi della fondazione</param>
    ''' <param name="so">Sondaggio geologico</param>
    ''' <param name="vs">Sollecitazioni sul centro della fondazione</param>
    ''' <param name="ps">Punto della superficie di scivolamento</param>
    ''' <param name="eer">Ascoltatore processo</param>
    ''' <returns>True se i dati sono stati calcolati correttamente, False in caso contrario</returns>
    ''' <remarks></remarks>
    <System.CLSCompliant(False)> _
    Friend Function Calcola(ByVal r As IGeoFondSupCircolare, _
                            ByVal so As IGeoSondaggioVerticale, _
                            ByVal vs As SdcSestettoSol, _
                            ByVal ps As G3dPunto, _
                            ByVal eer As IErrAscoltatoreEsteso) As Boolean

        '
        ' Controlli sull'input
        '
        If r.Raggio <= 0 Then
            ' The check runs before any field is reset, so on False the object keeps the
            ' results of the previous call unchanged.
            eer.Errore("DatiFondSupCircolare: il raggio della fondazione è minore o uguale a 0.", Err.LivelloErrore.Normale)
            Return False
        End If

        '
        ' Trasmette le sollecitazioni di piano posa
        '
        m_insf = GeoFondSup.InstabilitaFondazione.Nessuno
        ' Instability, corner points, centre and loads are renewed on every call before any
        ' branch returns.
        m_pqc = GeoFondSup.PuntiPianoPosa(r)
        m_cpp = r.Centro
        m_spp = GeoFondSup.SollecitazioniPianoPosa(m_cpp, G2d.AsseCartesiano.AsseX, 0, vs, ps)

        '
        ' Se sotto sforzo normale di trazione
        '
        If m_spp.NorZ > 0 Then
            ' An unstable case is a valid result and returns True. Callers must read
            ' Instabilita to tell it from a stable one.
            AssegnaInstabilita(GeoFondSup.InstabilitaFondazione.NTrazione)
            Return True
        End If

        '
        ' Se sotto sforzo normale nullo e momento flettente
        '
        If m_spp.MomX <> 0 Or m_spp.MomY <> 0 Then
            If m_spp.NorZ = 0 Then
                AssegnaInstabilita(GeoFondSup.InstabilitaFondazione.NNulloEMomento)
                Return True
            End If
        End If

        '
        ' Calcola versori in base a momenti flettenti
        ' e corregge sollecitazioni
        '
        Dim cp As G3dPunto
        Dim nx As Double = 0
        Dim ny As Double = 0
        If m_spp.MomX = 0 And m_spp.MomY = 0 Then
            m_ppr_vb = G2dVettore.VersoreIx
            m_ppr_vl = G2dVettore.VersoreJy
            m_eccb = 0
            nx = m_spp.NorX
            ny = m_spp.NorY
        ElseIf m_spp.MomX = 0 Then
            m_ppr_vb = G2dVettore.VersoreIx
            m_ppr_vl = G2dVettore.VersoreJy
            If m_spp.NorZ <> 0 Then m_eccb = m_spp.MomY / -m_spp.NorZ
            nx = m_spp.NorX
            ny = m_spp.NorY
        ElseIf m_spp.MomY = 0 Then
            m_ppr_vb = -G2dVettore.VersoreJy
            m_ppr_vl = G2dVettore.VersoreIx
            If m_spp.NorZ <> 0 Then m_eccb = m_spp.MomX / -m_spp.NorZ
            nx = -m_spp.NorY
            ny = m_spp.NorX
        Else
            Dim vm As New G2dVettore(m_spp.MomX, m_spp.MomY)
            m_ppr_vl = vm
            m_ppr_vl.Versore()
            m_ppr_vb = m_ppr_vl.Ruotato270a
            If m_spp.NorZ <> 0 Then m_eccb = vm.Modulo / -m_spp.NorZ
            Dim vn As New G2dVettore(m_spp.NorX, m_spp.NorY)
            nx = vn * m_ppr_vb ' Proiezione su m_ppr_vb
            ny = vn * m_ppr_vl ' Proiezione su m_ppr_vl
        End If

        '
        ' Calcolo base e lunghezza equivalente
        '
        cp = r.Centro
        ' Without eccentricity the circle becomes a square of equal area. Example: radius 1 m
        ' gives B = L = √π ≈ 1.772 m.
        Dim B As Double = Math.Sqrt(r.Raggio * r.Raggio * Math.PI)
        Dim L As Double = B

        If m_eccb <> 0 Then
            ' The centre is shifted with the signed eccentricity along the base axis before
            ' the sign is dropped on the next line. Swapping the two lines would always move
            ' the centre in the +base direction.
            cp.x += m_eccb * m_ppr_vb.u
            cp.y += m_eccb * m_ppr_vb.v
            m_eccb = Math.Abs(m_eccb)

            Dim cl As Double = r.Raggio - m_eccb
            ' An eccentricity equal to or larger than the radius is reported as an error with
            ' False, not as an instability flag. By now m_pqc, m_cpp, m_spp, the axes and
            ' m_eccb hold the new values, while m_ppr and both walls keep those of the
            ' previous call.
            If cl <= 0 Then
                eer.Errore("DatiFondSupCircolare: base ridotta nulla (fondazione instabile).", Err.LivelloErrore.Normale)
                Return False
            End If

            Dim aa, al As Double
            aa = 0 : al = 0
            G2d.AreaSegmentoCircolare(r.Raggio, cl, aa, al)
            ' The rectangle keeps twice the area returned in aa, because B = 2·aa / L, so B·L
            ' = 2·aa whatever the 0.925 factor. Example: al = 2.0, aa = 1.0 gives L = 1.85, B
            ' ≈ 1.081, B·L = 2.0.
            L = 0.925 * al
            If L <= 0 Then
                L = 0
                B = 0
            Else
                B = 2 * aa / L
            End If
        End If

        ' A zero L also forces B to 0 above, so both checks end in the same AreaRidottaNulla
        ' flag with True.
        If B <= 0 Then
            AssegnaInstabilita(GeoFondSup.InstabilitaFondazione.AreaRidottaNulla)
            Return True
        End If
        If L <= 0 Then
            AssegnaInstabilita(GeoFondSup.InstabilitaFondazione.AreaRidottaNulla)
            Return True
        End If

        '
        ' Piano di posa equivalente rettangolare
        '
        m_ppr = New GeoDatiFondSupPianoPosaRettangolare( _
                cp, New G3dVettore(m_ppr_vb.u, m_ppr_vb.v, 0), _
                New G3dVettore(m_ppr_vl.u, m_ppr_vl.v, 0), _
                B, L, so.ZCampagna, m_spp.NorZ, nx, ny)

        '
        ' Parete rettangolare di sezione resistente per H = 1
        '
        Dim vn1 As New G3dVettore(m_spp.NorX, m_spp.NorY, 0)
        ' The horizontal shear sets the direction of the resisting walls. When it is zero
        ' within 1e-8 the X axis is used, so r.Parete always receives a unit direction.
        If vn1.Nullo(0.00000001) Then
            vn1 = G3dVettore.VersoreIx
        Else
            vn1.Versore()
        End If
        m_prs_h1 = New GeoDatiFondSupPareteRettangolare
        m_prs_h1.Imposta(r.Parete(vn1), so.ZCampagna, 0.00000001)

        '
        ' Parete rettangolare di sezione resistente per H = 0
        '
        m_prs_h0 = New GeoDatiFondSupPareteRettangolare
        ' The H = 0 wall faces opposite to the shear, the H = 1 wall faces along it.
        m_prs_h0.Imposta(r.Parete(-1 * vn1), so.ZCampagna, 0.00000001)

        Return True
    End Function

    ''' <summary>
    ''' Assegna la tipologia di instabilità al piano di posa equivalente
    ''' </summary>
    ''' <param name="insf">Instabilità da assegnare</param>
    ''' <remarks></remarks>
    Private Sub AssegnaInstabilita(ByVal insf As GeoFondSup.InstabilitaFondazione)
        ' The axes become zero vectors rather than the default X/Y pair, and the plane and
        ' walls become empty objects. m_pqc, m_cpp and m_spp are kept, so the loads of the
        ' unstable case can still be read.
        m_insf = insf
        m_ppr_vb = G2dVettore.Zero
        m_ppr_vl = G2dVettore.Zero
        m_eccb = 0
        m_ppr = New GeoDatiFondSupPianoPosaRettangolare
        m_prs_h1 = New GeoDatiFondSupPareteRettangolare
        m_prs_h0 = New GeoDatiFondSupPareteRettangolare
    End Sub

#End Region

#Region "ICloneable, Object"

    ''' <summary>
    ''' Crea una copia indipendente della variabile
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Crea una copia indipendente della variabile
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As GeoDatiFondSupCircolare
        Return New GeoDatiFondSupCircolare(Me)
    End Function

    ''' <summary>
    ''' Indica se due oggetti sono uguali
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoDatiFondSupCircolare Then Return False
        Dim x As GeoDatiFondSupCircolare = CType(obj, GeoDatiFondSupCircolare)
        If Me.m_insf <> x.m_insf Then Return False
        ' After an XML load the point array can have any length, so lengths are compared
        ' before the elements.
        If Me.m_pqc.Length <> x.m_pqc.Length Then Return False
        For i As Integer = 0 To m_pqc.Length - 1
            If Me.m_pqc(i) <> x.m_pqc(i) Then Return False
        Next
        If Me.m_cpp <> x.m_cpp Then Return False
        ' Object.Equals also covers the case where one side is Nothing.
        If Not Object.Equals(Me.m_spp, x.m_spp) Then Return False
        If Me.m_ppr_vb <> x.m_ppr_vb Then Return False
        If Me.m_ppr_vl <> x.m_ppr_vl Then Return False
        If Me.m_eccb <> x.m_eccb Then Return False
        If Not Object.Equals(Me.m_ppr, x.m_ppr) Then Return False
        If Not Object.Equals(Me.m_prs_h1, x.m_prs_h1) Then Return False
        If Not Object.Equals(Me.m_prs_h0, x.m_prs_h0) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Operatore di uguaglianza
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Operator =(ByVal a As GeoDatiFondSupCircolare, ByVal b As GeoDatiFondSupCircolare) As Boolean
        ' A Nothing left operand equals only a Nothing right operand.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    ''' <summary>
    ''' Operatore di disuguaglianza
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Operator <>(ByVal a As GeoDatiFondSupCircolare, ByVal b As GeoDatiFondSupCircolare) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region "IXmlConvertibile"

    ''' <summary>
    ''' Scrive i dati in un formato XML
    ''' </summary>
    ''' <param name="ns_uri"></param>
    ''' <remarks></remarks>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        ' The children are written in the fixed order the reader expects, because
        ' ConvertiDaXml reads them by position, not by name.
        wrt.WriteStartElement("GeoDatiFondSupCircolare", ns_uri)
        ' Version 2.0 adds the two walls; version 1.0 files end after the equivalent plane.
        wrt.WriteAttributeString("versione", ns_uri, "2.0")

        ' The enum is stored as its integer value, so renumbering InstabilitaFondazione
        ' changes the meaning of saved files.
        wrt.WriteAttributeString("insf", ns_uri, XmlConvert.ToString(CInt(m_insf)))
        wrt.WriteAttributeString("eccb", ns_uri, XmlConvert.ToString(m_eccb))

        XmlConv.XmlTCollectionSalva(Of G3dPunto)(wrt, ns_uri, m_pqc)

        m_cpp.ConvertiInXml(wrt, ns_uri)
        m_spp.ConvertiInXml(wrt, ns_uri)
        m_ppr_vb.ConvertiInXml(wrt, ns_uri)
        m_ppr_vl.ConvertiInXml(wrt, ns_uri)
        m_ppr.ConvertiInXml(wrt, ns_uri)

        m_prs_h1.ConvertiInXml(wrt, ns_uri)
        m_prs_h0.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Legge i dati da un formato XML
    ''' </summary>
    ''' <param name="ns_uri">Namespace dei tag da leggere</param>
    ''' <remarks></remarks>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        If Not (rdr.NodeType = XmlNodeType.Element AndAlso _
                rdr.LocalName = "GeoDatiFondSupCircolare") Then
            Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupCircolare", rdr.LocalName)
        End If

        ' The version must be the first attribute of the element, otherwise reading fails even
        ' if it appears later.
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupCircolare", "versione")
        ElseIf Not (rdr.Value = "1.0" OrElse rdr.Value = "2.0") Then
            Throw New ErrXmlConvVersioneException("GeoDatiFondSupCircolare", rdr.Value)
        End If
        ' Parsed only after the check above, so vrs is either 1 or 2.
        Dim vrs As Double = XmlConvert.ToDouble(rdr.Value)
        ' Unknown attributes are ignored. A missing insf or eccb leaves the current value in
        ' place.
        While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "insf"
                    m_insf = CType(XmlConvert.ToInt32(rdr.Value), GeoFondSup.InstabilitaFondazione)
                Case "eccb"
                    m_eccb = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While

        rdr.MoveToElement()
        Dim xd As Integer = rdr.Depth
        rdr.Read()
        ' An empty element ends the read here and leaves every child field as it was.
        If rdr.Depth <= xd Then : Exit Sub : End If

        With rdr
            While True
                ' Skips whitespace, comments and end tags up to the next child element.
                ' Reaching the parent depth means the children ran out, and the read stops
                ' with the remaining fields unchanged.
                Do Until .NodeType = XmlNodeType.Element
                    .Read()
                    If .Depth <= xd Then : Exit Sub : End If
                Loop

                Dim li As List(Of G3dPunto)
                li = New List(Of G3dPunto)()
                XmlConv.XmlTCollectionLeggi(Of G3dPunto)(rdr, ns_uri, li)
                ' The corner array is replaced with as many points as were read, not
                ' necessarily four.
                m_pqc = li.ToArray()

                Do Until .NodeType = XmlNodeType.Element
                    .Read()
                    If .Depth <= xd Then : Exit Sub : End If
                Loop
                m_cpp.ConvertiDaXml(rdr, ns_uri)

                Do Until .NodeType = XmlNodeType.Element
                    .Read()
                    If .Depth <= xd Then : Exit Sub : End If
                Loop
                m_spp.ConvertiDaXml(rdr, ns_uri)

                Do Until .NodeType = XmlNodeType.Element
                    .Read()
                    If .Depth <= xd Then : Exit Sub : End If
                Loop
                m_ppr_vb.ConvertiDaXml(rdr, ns_uri)

                Do Until .NodeType = XmlNodeType.Element
                    .Read()
                    If .Depth <= xd Then : Exit Sub : End If
                Loop
                m_ppr_vl.ConvertiDaXml(rdr, ns_uri)

                Do Until .NodeType = XmlNodeType.Element
                    .Read()
                    If .Depth <= xd Then : Exit Sub : End If
                Loop
                m_ppr.ConvertiDaXml(rdr, ns_uri)

                ' Version 1.0 files carry no walls, so both are reset to empty ones.
                If vrs < 2 Then
                    m_prs_h1 = New GeoDatiFondSupPareteRettangolare
                    m_prs_h0 = New GeoDatiFondSupPareteRettangolare
                    Exit While
                End If

                Do Until .NodeType = XmlNodeType.Element
                    .Read()
                    If .Depth <= xd Then : Exit Sub : End If
                Loop
                m_prs_h1.ConvertiDaXml(rdr, ns_uri)

                Do Until .NodeType = XmlNodeType.Element
                    .Read()
                    If .Depth <= xd Then : Exit Sub : End If
                Loop
                m_prs_h0.ConvertiDaXml(rdr, ns_uri)

                Exit While
            End While
            XmlConv.XmlEsciDaElemento(rdr, xd)
        End With

    End Sub

    ''' <summary>
    ''' Ottiene il nome dell'elemento XML usato in Scrivi e Leggi
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso del namespace da usare</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        ' A null or empty prefix gives the bare element name; otherwise the name is written as
        ' prefix:name.
        If String.IsNullOrEmpty(ns_prefix) Then

            Return "GeoDatiFondSupCircolare"

        Else

            Return ns_prefix & ":GeoDatiFondSupCircolare"

        End If

    End Function

#End Region

End Class

''' <summary>
''' Insieme dei dati di piano di posa rettangolare
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public NotInheritable Class GeoDatiFondSupPianoPosaRettangolare
    Implements ICloneable
    Implements IXmlConvertibile

#Region "Dati di base"

    ''' <summary>
    ''' Pianta di quattro punti in senso orario
    ''' </summary>
    ''' <remarks></remarks>
    Private m_p(3) As G3dPunto

    ''' <summary>
    ''' Altezza massima della superficie nel quadrilatero [m]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_zmax As Double = 0.0

    ''' <summary>
    ''' Altezza minima della superficie nel quadrilatero [m]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_zmin As Double = 0.0

    ''' <summary>
    ''' Centro del piano di posa
    ''' </summary>
    ''' <remarks></remarks>
    Private m_c As G3dPunto = G3dPunto.Zero

    ''' <summary>
    ''' Base della fondazione  [m]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_B As Double = 0.0

    ''' <summary>
    ''' Lunghezza della fondazione  [m]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_L As Double = 0.0

    ''' <summary>
    ''' Profondità del piano di posa  [m]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_D As Double = 0.0

    ''' <summary>
    ''' Angolo dell'asse base rispetto al piano orizzontale  [deg]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ib As Double = 0.0

    ''' <summary>
    ''' Angolo dell'asse lunghezza rispetto al piano orizzontale  [deg]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_il As Double = 0.0

    ''' <summary>
    ''' Sforzo normale positivo in compressione  [kN]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_V As Double = 0.0

    ''' <summary>
    ''' Carico tangenziale lungo la base della fondazione  [kN]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Hb As Double = 0.0

    ''' <summary>
    ''' Carico tangenziale lungo la lunghezza della fondazione  [kN]
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Hl As Double = 0.0

#End Region

#Region "Costruzione"

    Public Sub New()
    End Sub

    Friend Sub New(ByVal pc As G3dPunto, ByVal pvB As G3dVettore, ByVal pvL As G3dVettore, _
                   ByVal pB As Double, ByVal pL As Double, ByVal pzpc As Double, _
                   ByVal pV As Double, ByVal pHb As Double, ByVal pHl As Double)

        m_c = pc
        m_B = pB
        m_L = pL
        m_V = pV
        m_Hb = pHb
        m_Hl = pHl

        ' Both axes are normalised before they are used as translation directions and before
        ' their w components are read for the tilt angles.
        pvB.Versore()
        pvL.Versore()
        ' Corner layout: p0 at (-B/2, -L/2), p1 at (+B/2, -L/2), p2 at (+B/2, +L/2), p3 at
        ' (-B/2, +L/2) in the base/length frame. Example: centre at the origin, axes X and Y,
        ' B = 2, L = 4 give p0 (-1,-2), p1 (1,-2), p2 (1,2), p3 (-1,2).
        m_p(0) = m_c.Traslato(pvB, -0.5 * m_B)
        m_p(0) = m_p(0).Traslato(pvL, -0.5 * m_L)
        m_p(1) = m_c.Traslato(pvB, +0.5 * m_B)
        m_p(1) = m_p(1).Traslato(pvL, -0.5 * m_L)
        m_p(2) = m_c.Traslato(pvB, +0.5 * m_B)
        m_p(2) = m_p(2).Traslato(pvL, +0.5 * m_L)
        m_p(3) = m_c.Traslato(pvB, -0.5 * m_B)
        m_p(3) = m_p(3).Traslato(pvL, +0.5 * m_L)
        m_zmax = m_p(0).z
        m_zmin = m_p(0).z
        ' D is taken before the loop, while m_zmax still holds only p(0).z, so the depth is
        ' measured from the first corner. Example: pzpc = 10, p(0).z = 8.5 gives D = 1.5; a
        ' corner above pzpc gives 0. Moving this line after the loop would measure from the
        ' highest corner instead.
        m_D = Math.Max(pzpc - m_zmax, 0.0)
        For i As Integer = 1 To 3
            m_zmax = Math.Max(m_zmax, m_p(i).z)
            m_zmin = Math.Min(m_zmin, m_p(i).z)
        Next

        ' A horizontal base axis gives 0°. Otherwise the angle is taken between the axis and
        ' its horizontal projection and converted to degrees. Calcola always passes w = 0, so
        ' both angles come out 0 there.
        If System.Math.Abs(pvB.w) <= Double.Epsilon Then
            m_ib = 0
        Else
            Dim v As New G3dVettore(pvB.u, pvB.v, 0)
            m_ib = G3d.AngoloMin(v, pvB)
            m_ib *= (180 / Math.PI)
        End If
        If System.Math.Abs(pvL.w) <= Double.Epsilon Then
            m_il = 0
        Else
            Dim v As New G3dVettore(pvL.u, pvL.v, 0)
            m_il = G3d.AngoloMin(v, pvL)
            m_il *= (180 / Math.PI)
        End If

    End Sub

    Public Sub New(ByVal v As GeoDatiFondSupPianoPosaRettangolare)
        ' The copy takes as many points as this instance holds, four from the field
        ' declaration.
        For i As Integer = 0 To m_p.Length - 1
            m_p(i) = v.m_p(i)
        Next
        m_c = v.m_c
        m_zmax = v.m_zmax
        m_zmin = v.m_zmin
        m_B = v.m_B
        m_L = v.m_L
        m_D = v.m_D
        m_ib = v.m_ib
        m_il = v.m_il
        m_V = v.m_V
        m_Hb = v.m_Hb
        m_Hl = v.m_Hl
    End Sub

#End Region

#Region "Lettura dati"

    ''' <summary>
    ''' Ottiene la pianta di quattro punti in senso orario
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <CLSCompliant(False)> _
    Public ReadOnly Property Vertici() As G3dPunto()
        Get
            ' The internal array is returned, so changes made through it alter this object.
            Return m_p
        End Get
    End Property

    ''' <summary>
    ''' ottiene il centro del piano di posa
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <CLSCompliant(False)> _
    Public ReadOnly Property Centro() As G3dPunto
        Get
            Return m_c
        End Get
    End Property

    ''' <summary>
    ''' ottiene l'altezza massima della superficie nel quadrilatero [m]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ZMax() As Double
        Get
            Return m_zmax
        End Get
    End Property

    ''' <summary>
    ''' ottiene l'altezza minima della superficie nel quadrilatero [m]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ZMin() As Double
        Get
            Return m_zmin
        End Get
    End Property

    ''' <summary>
    ''' ottiene la base della fondazione  [m]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property B() As Double
        Get
            Return m_B
        End Get
    End Property

    ''' <summary>
    ''' ottiene la lunghezza della fondazione  [m]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property L() As Double
        Get
            Return m_L
        End Get
    End Property

    ''' <summary>
    ''' ottiene la profondità del piano di posa  [m]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property D() As Double
        Get
            Return m_D
        End Get
    End Property

    ''' <summary>
    ''' ottiene l'angolo dell'asse base rispetto al piano orizzontale  [deg]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Ib() As Double
        Get
            Return m_ib
        End Get
    End Property

    ''' <summary>
    ''' ottiene l'angolo dell'asse lunghezza rispetto al piano orizzontale  [deg]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Il() As Double
        Get
            Return m_il
        End Get
    End Property

    ''' <summary>
    ''' ottiene lo sforzo normale positivo in compressione  [kN]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property V() As Double
        Get
            Return m_V
        End Get
    End Property

    ''' <summary>
    ''' ottiene il carico tangenziale lungo la base della fondazione  [kN]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Hb() As Double
        Get
            Return m_Hb
        End Get
    End Property

    ''' <summary>
    ''' ottiene il carico tangenziale lungo la lunghezza della fondazione  [kN]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Hl() As Double
        Get
            Return m_Hl
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il versore normale al piano di posa
    ''' rivolto verso il punto più alto del piano
    ''' </summary>
    ''' <remarks></remarks>
    Public Function VersoreNormalePianoPosa() As G3dVettore
        ' The normal is (p1 - p0) × (p3 - p0). Example: with the layout above on axes X and Y,
        ' this is (B,0,0) × (0,L,0) = (0,0,B·L), pointing to +Z.
        Dim v0 As New G3dVettore(m_p(0), m_p(1))
        Dim v1 As New G3dVettore(m_p(0), m_p(3))
        Dim v2 As G3dVettore = v0.ProdVett(v1)
        v2.Versore()
        Return v2
    End Function

    ''' <summary>
    ''' Ottiene il versore parallelo alla base della fondazione
    ''' rivolto dal lato p0 e p3 al lato p1 e p2
    ''' </summary>
    ''' <remarks></remarks>
    Public Function VersoreParalleloBase() As G3dVettore
        ' Runs from p0 to p1, the same direction as the base axis given to the constructor.
        Dim v0 As New G3dVettore(m_p(0), m_p(1))
        v0.Versore()
        Return v0
    End Function

    ''' <summary>
    ''' Ottiene il versore parallelo alla lunghezza della fondazione
    ''' rivolto dal lato p0 e p1 al lato p2 e p3
    ''' </summary>
    ''' <remarks></remarks>
    Public Function VersoreParalleloLunghezza() As G3dVettore
        ' Runs from p1 to p2, the same direction as the length axis given to the constructor.
        Dim v0 As New G3dVettore(m_p(1), m_p(2))
        v0.Versore()
        Return v0
    End Function

#End Region

#Region "ICloneable, Object"

    ''' <summary>
    ''' Crea una copia indipendente della variabile
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Crea una copia indipendente della variabile
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As GeoDatiFondSupPianoPosaRettangolare
        Return New GeoDatiFondSupPianoPosaRettangolare(Me)
    End Function

    ''' <summary>
    ''' Indica se due oggetti sono uguali
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoDatiFondSupPianoPosaRettangolare Then Return False
        Dim x As GeoDatiFondSupPianoPosaRettangolare = CType(obj, GeoDatiFondSupPianoPosaRettangolare)
        ' A loaded plane can hold any number of points, so lengths are checked first.
        If Me.m_p.Length <> x.m_p.Length Then Return False
        For i As Integer = 0 To Me.m_p.Length - 1
            If Me.m_p(i) <> x.m_p(i) Then Return False
        Next
        If Me.m_zmax <> x.m_zmax Then Return False
        If Me.m_zmin <> x.m_zmin Then Return False
        If Me.m_c <> x.m_c Then Return False
        If Me.m_B <> x.m_B Then Return False
        If Me.m_L <> x.m_L Then Return False
        If Me.m_D <> x.m_D Then Return False
        If Me.m_ib <> x.m_ib Then Return False
        If Me.m_il <> x.m_il Then Return False
        If Me.m_V <> x.m_V Then Return False
        If Me.m_Hb <> x.m_Hb Then Return False
        If Me.m_Hl <> x.m_Hl Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Operatore di uguaglianza
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Operator =(ByVal a As GeoDatiFondSupPianoPosaRettangolare, ByVal b As GeoDatiFondSupPianoPosaRettangolare) As Boolean
        ' A Nothing left operand equals only a Nothing right operand.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    ''' <summary>
    ''' Operatore di disuguaglianza
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Operator <>(ByVal a As GeoDatiFondSupPianoPosaRettangolare, ByVal b As GeoDatiFondSupPianoPosaRettangolare) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region "IXmlConvertibile"

    ''' <summary>
    ''' Scrive i dati in un formato XML
    ''' </summary>
    ''' <param name="ns_uri"></param>
    ''' <remarks></remarks>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        ' D and the angles are stored, not recomputed on reading. The points come before the
        ' centre, the order the reader relies on.
        wrt.WriteStartElement("GeoDatiFondSupPianoPosaRettangolare", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("zmax", ns_uri, XmlConvert.ToString(m_zmax))
        wrt.WriteAttributeString("zmin", ns_uri, XmlConvert.ToString(m_zmin))
        wrt.WriteAttributeString("B", ns_uri, XmlConvert.ToString(m_B))
        wrt.WriteAttributeString("L", ns_uri, XmlConvert.ToString(m_L))
        wrt.WriteAttributeString("D", ns_uri, XmlConvert.ToString(m_D))
        wrt.WriteAttributeString("ib", ns_uri, XmlConvert.ToString(m_ib))
        wrt.WriteAttributeString("il", ns_uri, XmlConvert.ToString(m_il))
        wrt.WriteAttributeString("V", ns_uri, XmlConvert.ToString(m_V))
        wrt.WriteAttributeString("Hb", ns_uri, XmlConvert.ToString(m_Hb))
        wrt.WriteAttributeString("Hl", ns_uri, XmlConvert.ToString(m_Hl))

        XmlConv.XmlTCollectionSalva(Of G3dPunto)(wrt, ns_uri, m_p)
        m_c.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Legge i dati da un formato XML
    ''' </summary>
    ''' <param name="ns_uri">Namespace dei tag da leggere</param>
    ''' <remarks></remarks>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        If Not (rdr.NodeType = XmlNodeType.Element AndAlso _
                rdr.LocalName = "GeoDatiFondSupPianoPosaRettangolare") Then
            Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupPianoPosaRettangolare", rdr.LocalName)
        End If

        ' Only version 1.0 is accepted, and it must be the first attribute.
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupPianoPosaRettangolare", "versione")
        ElseIf rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("GeoDatiFondSupPianoPosaRettangolare", rdr.Value)
        End If
        While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "zmax"
                    m_zmax = XmlConvert.ToDouble(rdr.Value)
                Case "zmin"
                    m_zmin = XmlConvert.ToDouble(rdr.Value)
                Case "B"
                    m_B = XmlConvert.ToDouble(rdr.Value)
                Case "L"
                    m_L = XmlConvert.ToDouble(rdr.Value)
                Case "D"
                    m_D = XmlConvert.ToDouble(rdr.Value)
                Case "ib"
                    m_ib = XmlConvert.ToDouble(rdr.Value)
                Case "il"
                    m_il = XmlConvert.ToDouble(rdr.Value)
                Case "V"
                    m_V = XmlConvert.ToDouble(rdr.Value)
                Case "Hb"
                    m_Hb = XmlConvert.ToDouble(rdr.Value)
                Case "Hl"
                    m_Hl = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While

        rdr.MoveToElement()
        Dim xd As Integer = rdr.Depth
        rdr.Read()
        ' An empty element ends the read here and keeps the current points and centre.
        If rdr.Depth <= xd Then : Exit Sub : End If

        With rdr
            While True
                Do Until .NodeType = XmlNodeType.Element
                    .Read()
                    If .Depth <= xd Then : Exit Sub : End If
                Loop

                Dim li As List(Of G3dPunto)
                li = New List(Of G3dPunto)()
                XmlConv.XmlTCollectionLeggi(Of G3dPunto)(rdr, ns_uri, li)
                ' The vertex array is replaced with as many points as were read, not
                ' necessarily four.
                m_p = li.ToArray()

                Do Until .NodeType = XmlNodeType.Element
                    .Read()
                    If .Depth <= xd Then : Exit Sub : End If
                Loop
                m_c.ConvertiDaXml(rdr, ns_uri)

                Exit While
            End While
            XmlConv.XmlEsciDaElemento(rdr, xd)
        End With

    End Sub

    ''' <summary>
    ''' Ottiene il nome dell'elemento XML usato in Scrivi e Leggi
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso del namespace da usare</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then

            Return "GeoDatiFondSupPianoPosaRettangolare"

        Else

            Return ns_prefix & ":GeoDatiFondSupPianoPosaRettangolare"

        End If

    End Function

#End Region

End Class
