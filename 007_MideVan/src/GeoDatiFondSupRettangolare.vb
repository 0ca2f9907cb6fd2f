Imports System.Xml

''' <summary>
''' Dati generali sulle fondazioni superficiali con pianta rettangolare
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public NotInheritable Class GeoDatiFondSupRettangolare
    Implements ICloneable
    Implements IXmlConvertibile

#Region "Variabili"

    Private m_insf As GeoFondSup.InstabilitaFondazione
    Private m_ppp(3) As G3dPunto
    Private m_latox As Double
    Private m_latoy As Double
    Private m_cpp As G3dPunto
    Private m_spp As SdcSestettoSol
    Private m_eccx As Double
    Private m_eccy As Double
    Private m_ppr_latox As Double
    Private m_ppr_latoy As Double
    Private m_ppr_ab As G2d.AsseCartesiano
    Private m_ppr_al As G2d.AsseCartesiano
    Private m_ppr As GeoDatiFondSupPianoPosaRettangolare

    Private m_prs_x1 As GeoDatiFondSupPareteRettangolare
    Private m_prs_x0 As GeoDatiFondSupPareteRettangolare
    Private m_prs_y1 As GeoDatiFondSupPareteRettangolare
    Private m_prs_y0 As GeoDatiFondSupPareteRettangolare

#End Region

#Region "Costruttori"

    ''' <summary>
    ''' Until Calcola or ConvertiDaXml runs, the vertex array keeps its four elements at their
    ''' default values.
    ''' </summary>
    Public Sub New()

        m_insf = GeoFondSup.InstabilitaFondazione.Nessuno
        m_latox = 0.0
        m_latoy = 0.0
        m_cpp = G3dPunto.Zero
        m_spp = New SdcSestettoSol()
        m_eccx = 0.0
        m_eccy = 0.0
        m_ppr_latox = 0.0
        m_ppr_latoy = 0.0
        m_ppr_ab = G2d.AsseCartesiano.Nessuno
        m_ppr_al = G2d.AsseCartesiano.Nessuno
        m_ppr = New GeoDatiFondSupPianoPosaRettangolare()

        m_prs_x1 = New GeoDatiFondSupPareteRettangolare()
        m_prs_x0 = New GeoDatiFondSupPareteRettangolare()
        m_prs_y1 = New GeoDatiFondSupPareteRettangolare()
        m_prs_y0 = New GeoDatiFondSupPareteRettangolare()

    End Sub

    ''' <summary>
    ''' This requires v to hold at least four vertices, because the loop writes into this
    ''' object's own four-element array. A vertex array loaded from XML with fewer points makes
    ''' the copy fail. The stresses, the reduced base and the walls are cloned, while m_cpp is
    ''' assigned directly.
    ''' </summary>
    Public Sub New(ByVal v As GeoDatiFondSupRettangolare)

        m_insf = v.m_insf
        For k As Integer = 0 To 3
            m_ppp(k) = v.m_ppp(k)
        Next
        m_latox = v.m_latox
        m_latoy = v.m_latoy
        m_cpp = v.m_cpp
        m_spp = v.m_spp.Clone
        m_eccx = v.m_eccx
        m_eccy = v.m_eccy
        m_ppr_latox = v.m_ppr_latox
        m_ppr_latoy = v.m_ppr_latoy
        m_ppr_ab = v.m_ppr_ab
        m_ppr_al = v.m_ppr_al
        m_ppr = v.m_ppr.Clone

        m_prs_x1 = v.m_prs_x1.Clone()
        m_prs_x0 = v.m_prs_x0.Clone()
        m_prs_y1 = v.m_prs_y1.Clone()
        m_prs_y0 = v.m_prs_y0.Clone()

    End Sub

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Instabilità fondazione (<see cref=" GeoFondSup.InstabilitaFondazione"/>)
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
    ''' Punti caratteristici al piano di posa della fondazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Vertici As G3dPunto()
        Get
            ' This returns the internal array, so any write to its elements changes this
            ' object.
            Return m_ppp
        End Get
    End Property

    ''' <summary>
    ''' Lato lungo x della pianta rettangolare
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LatoX As Double
        Get
            Return m_latox
        End Get
    End Property

    ''' <summary>
    ''' Lato lungo y della pianta rettangolare
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LatoY As Double
        Get
            Return m_latoy
        End Get
    End Property

    ''' <summary>
    ''' Baricentro della proiezione della fondazione sul piano campagna
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Centro As G3dPunto
        Get
            Return m_cpp
        End Get
    End Property

    ''' <summary>
    ''' Sforzo normale agente sul piano di posa della fondazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SolNz As Double
        Get
            Return m_spp.NorZ
        End Get
    End Property

    ''' <summary>
    ''' Componente lungo x della forza di taglio agente sul piano di posa della fondazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SolTx As Double
        Get
            Return m_spp.NorX
        End Get
    End Property

    ''' <summary>
    ''' Componente lungo y della forza di taglio agente sul piano di posa della fondazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SolTy As Double
        Get
            Return m_spp.NorY
        End Get
    End Property

    ''' <summary>
    ''' Momento flettente attorno asse x agente sul piano di posa della fondazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SolMx As Double
        Get
            Return m_spp.MomX
        End Get
    End Property

    ''' <summary>
    ''' Momento flettente attorno asse y agente sul piano di posa della fondazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SolMy As Double
        Get
            Return m_spp.MomY
        End Get
    End Property

    ''' <summary>
    ''' Vettore delle sollecitazioni agenti sul piano di posa della fondazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Sollecitazioni As SdcSestettoSol
        Get
            Return m_spp
        End Get
    End Property

    ''' <summary>
    ''' Eccentricita dell'azione verticale lungo x rispetto al centro del piano di posa
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EccentricitaX As Double
        Get
            Return m_eccx
        End Get
    End Property

    ''' <summary>
    ''' Eccentricita dell'azione verticale lungo y rispetto al centro del piano di posa
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EccentricitaY As Double
        Get
            Return m_eccy
        End Get
    End Property

    ''' <summary>
    ''' Lato lungo del piano di posa ridotto
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PprLatoX As Double
        Get
            Return m_ppr_latox
        End Get
    End Property

    ''' <summary>
    ''' Lato corto del piano di posa ridotto
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PprLatoY As Double
        Get
            Return m_ppr_latoy
        End Get
    End Property

    ''' <summary>
    ''' Asse cartesiano para a lato corto del piano di posa ridotto
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PprAsseB As G2d.AsseCartesiano
        Get
            Return m_ppr_ab
        End Get
    End Property

    ''' <summary>
    ''' Asse cartesiano para a lato lungo del piano di posa ridotto
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PprAsseL As G2d.AsseCartesiano
        Get
            Return m_ppr_al
        End Get
    End Property

    ''' <summary>
    ''' Dati generali sul piano di posa ridotto e assimilabile ad un rettangolo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PprEquivalente As GeoDatiFondSupPianoPosaRettangolare
        Get
            Return m_ppr
        End Get
    End Property

    ''' <summary>
    ''' Dati generali sulla parete X+ considerata una struttura di sostegno fittizia
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PrsX1 As GeoDatiFondSupPareteRettangolare
        Get
            Return m_prs_x1
        End Get
    End Property

    ''' <summary>
    ''' Dati generali sulla parete X- considerata una struttura di sostegno fittizia
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PrsX0 As GeoDatiFondSupPareteRettangolare
        Get
            Return m_prs_x0
        End Get
    End Property

    ''' <summary>
    ''' Dati generali sulla parete Y+ considerata una struttura di sostegno fittizia
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PrsY1 As GeoDatiFondSupPareteRettangolare
        Get
            Return m_prs_y1
        End Get
    End Property

    ''' <summary>
    ''' Dati generali sulla parete Y- considerata una struttura di sostegno fittizia
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PrsY0 As GeoDatiFondSupPareteRettangolare
        Get
            Return m_prs_y0
        End Get
    End Property

    ''' <summary>
    ''' Dati generali sulle pareti considerate una struttura di sostegno fittizia
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PrsPareti() As GeoDatiFondSupPareteRettangolare()

        ' The order is Y-, X+, Y+, X-. A new array is built on each call, but it holds the
        ' same wall objects as this instance.
        Dim ris(3) As GeoDatiFondSupPareteRettangolare
        ris(0) = m_prs_y0
        ris(1) = m_prs_x1
        ris(2) = m_prs_y1
        ris(3) = m_prs_x0
        Return ris

    End Function
#End Region

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    ' Routines e Funzioni
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------

#Region "Calcolo"

    Friend Function Calcola(ByVal r As IGeoFondSupRettangolare, ByVal so As IGeoSondaggioVerticale, ByVal vs As SdcSestettoSol, ByVal ps As G3dPunto) As Boolean

        ' Errors go to Err.PattumieraErroriEsteso.
        Return Calcola(r, so, vs, ps, Err.PattumieraErroriEsteso)

    End Function

    Friend Function Calcola(ByVal r As IGeoFondSupRettangolare, ByVal so As IGeoSondaggioVerticale, ByVal vs As SdcSestettoSol, ByVal ps As G3dPunto, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' Invalid sides return False before any field is touched, so the object keeps its
        ' earlier results.
        If (r.LatoX <= 0.0) Then
            eer.Errore("DatiFondSupRettangolare: il lato lungo X della fondazione è minore o uguale a 0.", Err.LivelloErrore.Normale)
            Return False
        End If
        If (r.LatoY <= 0.0) Then
            eer.Errore("DatiFondSupRettangolare: il lato lungo Y della fondazione è minore o uguale a 0.", Err.LivelloErrore.Normale)
            Return False
        End If

        ' Calcola can run again on the same object, so the flag is reset first. Without this,
        ' an instability from an earlier call would survive a run that ends normally.
        m_insf = GeoFondSup.InstabilitaFondazione.Nessuno

        ' Indices 0, 1 and 2 are used below, so at least three vertices are needed. The sides
        ' are measured between these points, not read from r.LatoX or r.LatoY.
        m_ppp = GeoFondSup.PuntiPianoPosa(r)
        m_latox = G3d.DistanzaPuntoPunto(m_ppp(0), m_ppp(1))
        m_latoy = G3d.DistanzaPuntoPunto(m_ppp(1), m_ppp(2))
        ' The centre is taken on the diagonal from vertex 0 to vertex 2.
        m_cpp = G3d.PuntoMedio(m_ppp(0), m_ppp(2), 0.5)
        ' The actions are brought to the centre of the base in the rotated frame of the
        ' foundation. Every check below uses these values, not vs.
        m_spp = GeoFondSup.SollecitazioniPianoPosa(m_cpp, r.AsseRotazione, r.AngoloRotazione, vs, ps)

        ' Positive NorZ is flagged as tension, so compression is negative in this convention.
        ' The method still returns True because an instability is a valid result, not an input
        ' error. The vertices, sides, centre and stresses stay set, and all derived results
        ' are cleared.
        If (m_spp.NorZ > 0.0) Then
            AssegnaInstabilita(GeoFondSup.InstabilitaFondazione.NTrazione)
            Return True
        End If
        If (m_spp.MomX <> 0.0 OrElse m_spp.MomY <> 0.0) Then
            ' With N zero and any moment, e = M/N has no value, so the calculation stops here.
            ' With N zero and both moments zero it continues with zero eccentricities and the
            ' full sides as the reduced base.
            If (m_spp.NorZ = 0.0) Then
                AssegnaInstabilita(GeoFondSup.InstabilitaFondazione.NNulloEMomento)
                Return True
            End If
        End If

        '   Verifico SigMax>0, con SigMax = N/A + Mx*y/Jx + My*x/Jy
        '   (nota: l'asse x e' diretto lungo il lato 0-1)
        Dim pmy As G3dPunto = m_cpp        '   punto per definire y
        ' ux and uy are made unit length in place, so each shift along them equals the
        ' eccentricity in length units.
        Dim ux As G3dVettore = New G3dVettore(m_ppp(0), m_ppp(1))
        ux.Versore()
        Dim uy As G3dVettore = New G3dVettore(m_ppp(1), m_ppp(2))
        uy.Versore()
        m_eccx = 0.0
        ' Both reduced sides start from the full sides and lose 2|e| only when N is not zero.
        ' Example: latox = 3.0 and |e| = 0.5 give a reduced side of 3.0 - 1.0 = 2.0.
        m_ppr_latox = m_latox
        If (m_spp.NorZ <> 0.0) Then
            ' e = My/N
            ' se e>0 lato y negativo, se e<0 lato y positivo
            m_eccx = m_spp.MomY / m_spp.NorZ
            ' Shifts the centre of the reduced base by -e along ux before e is made positive,
            ' so the sign of My/N sets the side it moves to. Example: N = -100, My = 50 gives
            ' e = -0.5, the point moves +0.5 along ux, and |e| = 0.5 is kept.
            pmy.Somma(ux, -m_eccx)
            m_eccx = Math.Abs(m_eccx)
            ' si presume che il lato maggiore rimanga lo stesso (in castrazioni parziali)
            m_ppr_latox -= 2.0 * m_eccx
        End If
        m_eccy = 0.0
        m_ppr_latoy = m_latoy
        If (m_spp.NorZ <> 0.0) Then
            ' e = Mx/N
            ' se e>0 lato x positivo, se e<0 lato x negativo
            m_eccy = m_spp.MomX / m_spp.NorZ
            ' Unlike x, the shift along uy uses +e, as the comment above states. Example: N =
            ' -100, Mx = 30 gives e = -0.3, the point moves -0.3 along uy, and |e| = 0.3 is
            ' kept.
            pmy.Somma(uy, m_eccy)
            m_eccy = Math.Abs(m_eccy)
            ' si presume che il lato maggiore rimanga lo stesso (in castrazioni parziali)
            m_ppr_latoy -= 2.0 * m_eccy
        End If
        ' A reduced side of zero or less means the resultant lies on or beyond the edge of the
        ' base. Example: latox = 3.0 and |e| = 1.5 give 0, so there is no effective area and
        ' no reduced base is built.
        If (m_ppr_latox <= 0.0) Then
            AssegnaInstabilita(GeoFondSup.InstabilitaFondazione.AreaRidottaNulla)
            Return True
        End If
        If (m_ppr_latoy <= 0.0) Then
            AssegnaInstabilita(GeoFondSup.InstabilitaFondazione.AreaRidottaNulla)
            Return True
        End If

        ' compilo i dati generali per fondazioni efficaci nell'analisi di capacita portante
        If (m_ppr_latox <= m_ppr_latoy) Then
            ' il lato b e' lungo x
            m_ppr_ab = G2d.AsseCartesiano.AsseX
            m_ppr_al = G2d.AsseCartesiano.AsseY
            ' Side b is always the shorter reduced side, and ties go to x. The axes (ux, uy),
            ' the sides and the shears (NorX, NorY) are passed in the same order.
            m_ppr = New GeoDatiFondSupPianoPosaRettangolare(pmy, ux, uy, m_ppr_latox, m_ppr_latoy, so.ZCampagna(), m_spp.NorZ, m_spp.NorX, m_spp.NorY)
        Else
            ' il lato b e' lungo y
            m_ppr_ab = G2d.AsseCartesiano.AsseY
            m_ppr_al = G2d.AsseCartesiano.AsseX
            ' The local frame turns so that its first axis is uy and its second is -ux. The
            ' sides swap, and the shears are projected onto the new axes as (NorY, -NorX), so
            ' they stay consistent with that frame.
            m_ppr = New GeoDatiFondSupPianoPosaRettangolare(pmy, uy, -1.0 * ux, m_ppr_latoy, m_ppr_latox, so.ZCampagna(), m_spp.NorZ, m_spp.NorY, -m_spp.NorX)
        End If

        m_prs_x1 = New GeoDatiFondSupPareteRettangolare()
        ' The walls are rebuilt on each successful run, using the ground level from the
        ' borehole.
        m_prs_x1.Imposta(r.PareteXPos(), so.ZCampagna(), 0.00000001)
        m_prs_x0 = New GeoDatiFondSupPareteRettangolare()
        m_prs_x0.Imposta(r.PareteXNeg(), so.ZCampagna(), 0.00000001)
        m_prs_y1 = New GeoDatiFondSupPareteRettangolare()
        m_prs_y1.Imposta(r.PareteYPos(), so.ZCampagna(), 0.00000001)
        m_prs_y0 = New GeoDatiFondSupPareteRettangolare()
        m_prs_y0.Imposta(r.PareteYNeg(), so.ZCampagna(), 0.00000001)

        Return True

    End Function

    ''' <summary>
    ''' Clears only the derived results: eccentricities, reduced base and walls. The vertices,
    ''' sides, centre and stresses from the current run are kept, so they can still be inspected
    ''' after an instability.
    ''' </summary>
    Private Sub AssegnaInstabilita(ByVal insf As GeoFondSup.InstabilitaFondazione)

        m_insf = insf
        m_eccx = 0.0
        m_eccy = 0.0
        m_ppr_latox = 0.0
        m_ppr_latoy = 0.0
        m_ppr_ab = G2d.AsseCartesiano.Nessuno
        m_ppr_al = G2d.AsseCartesiano.Nessuno
        m_ppr = New GeoDatiFondSupPianoPosaRettangolare()
        m_prs_x1 = New GeoDatiFondSupPareteRettangolare()
        m_prs_x0 = New GeoDatiFondSupPareteRettangolare()
        m_prs_y1 = New GeoDatiFondSupPareteRettangolare()
        m_prs_y0 = New GeoDatiFondSupPareteRettangolare()

    End Sub

#End Region

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    ' IClonable
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------

#Region "IClonable"

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone

        Return Clone()

    End Function

    ''' <summary>
    ''' Esegue il clone dell'oggetto
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As GeoDatiFondSupRettangolare

        Return New GeoDatiFondSupRettangolare(Me)

    End Function

#End Region

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    ' Equality
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------

#Region "Uguaglianza e Disuguaglianza"

    ''' <summary>
    ''' Esegue la comparazione profonda (deep comparison) tra l'oggetto corrente e y
    ''' </summary>
    ''' <param name="obj">Oggetto da comparare</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If (obj Is Nothing) Then Return False
        If ((TypeOf (obj) Is GeoDatiFondSupRettangolare) = False) Then Return False
        Dim v As GeoDatiFondSupRettangolare = CType(obj, GeoDatiFondSupRettangolare)
        ' Every Double is compared exactly, with no tolerance, so two results computed along
        ' different paths can compare as different.
        If (m_insf <> v.m_insf) Then Return False
        If (m_ppp.Length <> v.m_ppp.Length) Then Return False
        For k As Integer = 0 To m_ppp.Length - 1
            If (m_ppp(k) <> v.m_ppp(k)) Then Return False
        Next
        If (m_latox <> v.m_latox) Then Return False
        If (m_latoy <> v.m_latoy) Then Return False
        If (m_cpp <> v.m_cpp) Then Return False
        ' The shared two-argument Equals returns True when both sides are Nothing and False
        ' when only one is.
        If (Equals(m_spp, v.m_spp) = False) Then Return False
        If (m_eccx <> v.m_eccx) Then Return False
        If (m_eccy <> v.m_eccy) Then Return False
        If (m_ppr_latox <> v.m_ppr_latox) Then Return False
        If (m_ppr_latoy <> v.m_ppr_latoy) Then Return False
        If (m_ppr_ab <> v.m_ppr_ab) Then Return False
        If (m_ppr_al <> v.m_ppr_al) Then Return False
        If (Equals(m_ppr, v.m_ppr) = False) Then Return False

        If (Equals(m_prs_x1, v.m_prs_x1) = False) Then Return False
        If (Equals(m_prs_x0, v.m_prs_x0) = False) Then Return False
        If (Equals(m_prs_y1, v.m_prs_y1) = False) Then Return False
        If (Equals(m_prs_y0, v.m_prs_y0) = False) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Esegue la comparazione profonda (deep comparison) tra due oggetti
    ''' </summary>
    ''' <param name="a">Primo addendo</param>
    ''' <param name="b">Secondo addendo</param>
    ''' <remarks></remarks>
    Public Shared Operator =(ByVal a As GeoDatiFondSupRettangolare, ByVal b As GeoDatiFondSupRettangolare) As Boolean

        ' A Nothing on the left gives True only when b is also Nothing.
        If (a Is Nothing) Then Return (b Is Nothing)
        Return a.Equals(b)

    End Operator

    ''' <summary>
    ''' Esegue la comparazione tra due oggetti (diverso)
    ''' </summary>
    ''' <param name="a">Primo addendo</param>
    ''' <param name="b">Secondo addendo</param>
    ''' <remarks></remarks>
    Public Shared Operator <>(ByVal a As GeoDatiFondSupRettangolare, ByVal b As GeoDatiFondSupRettangolare) As Boolean

        Return Not (a = b)

    End Operator

#End Region

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    ' IXmlConvertibile
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------

#Region "IXmlConvertibile"

    Public Sub _
        ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, _
                      ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        wrt.WriteStartElement("GeoDatiFondSupRettangolare", ns_uri)

        ' This always writes version 2.0, while ConvertiDaXml also accepts 1.0 files.
        wrt.WriteAttributeString("versione", ns_uri, "2.0")

        wrt.WriteAttributeString("insf", ns_uri, XmlConvert.ToString(CType(m_insf, Integer)))
        wrt.WriteAttributeString("latox", ns_uri, XmlConvert.ToString(m_latox))
        wrt.WriteAttributeString("latoy", ns_uri, XmlConvert.ToString(m_latoy))
        wrt.WriteAttributeString("eccx", ns_uri, XmlConvert.ToString(m_eccx))
        wrt.WriteAttributeString("eccy", ns_uri, XmlConvert.ToString(m_eccy))
        wrt.WriteAttributeString("ppr_latox", ns_uri, XmlConvert.ToString(m_ppr_latox))
        wrt.WriteAttributeString("ppr_latoy", ns_uri, XmlConvert.ToString(m_ppr_latoy))
        wrt.WriteAttributeString("ppr_ab", ns_uri, XmlConvert.ToString(CType(m_ppr_ab, Integer)))
        wrt.WriteAttributeString("ppr_al", ns_uri, XmlConvert.ToString(CType(m_ppr_al, Integer)))

        ' The child elements must stay in this order, because ConvertiDaXml reads them by
        ' position and not by name.
        XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_ppp)
        m_cpp.ConvertiInXml(wrt, ns_uri)
        m_spp.ConvertiInXml(wrt, ns_uri)
        m_ppr.ConvertiInXml(wrt, ns_uri)

        m_prs_x1.ConvertiInXml(wrt, ns_uri)
        m_prs_x0.ConvertiInXml(wrt, ns_uri)
        m_prs_y1.ConvertiInXml(wrt, ns_uri)
        m_prs_y0.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub

    Public Sub _
        ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, _
                      ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        If _
            (rdr.NodeType <> XmlNodeType.Element OrElse _
             rdr.LocalName <> "GeoDatiFondSupRettangolare") Then _
            Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupRettangolare", rdr.LocalName)
        ' versione must be the first attribute, or loading throws.
        If (rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione") Then _
            Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupRettangolare", "versione")
        If (rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0") Then _
            Throw New ErrXmlConvVersioneException("GeoDatiFondSupRettangolare", rdr.Value)

        ' The parsed version is used only to decide whether wall elements follow.
        Dim vers_doc As Double = XmlConvert.ToDouble(rdr.Value)

        ' Unknown attributes are skipped. A missing attribute leaves the field with the value
        ' it had before the load.
        Do While (rdr.MoveToNextAttribute())
            Dim name As String = rdr.LocalName
            If (name = "insf") Then
                m_insf = CType(XmlConvert.ToInt32(rdr.Value), GeoFondSup.InstabilitaFondazione)
            ElseIf (name = "latox") Then
                m_latox = XmlConvert.ToDouble(rdr.Value)
            ElseIf (name = "latoy") Then
                m_latoy = XmlConvert.ToDouble(rdr.Value)
            ElseIf (name = "eccx") Then
                m_eccx = XmlConvert.ToDouble(rdr.Value)
            ElseIf (name = "eccy") Then
                m_eccy = XmlConvert.ToDouble(rdr.Value)
            ElseIf (name = "ppr_latox") Then
                m_ppr_latox = XmlConvert.ToDouble(rdr.Value)
            ElseIf (name = "ppr_latoy") Then
                m_ppr_latoy = XmlConvert.ToDouble(rdr.Value)
            ElseIf (name = "ppr_ab") Then
                m_ppr_ab = CType(XmlConvert.ToInt32(rdr.Value), G2d.AsseCartesiano)
            ElseIf (name = "ppr_al") Then
                m_ppr_al = CType(XmlConvert.ToInt32(rdr.Value), G2d.AsseCartesiano)
            End If
        Loop
        rdr.MoveToElement()
        Dim depth As Integer = rdr.Depth

        ' Legge i punti caratteristici al piano di posa
        rdr.Read()
        ' If the element ends early, the method returns here. The remaining fields keep their
        ' earlier values, and XmlEsciDaElemento is not reached.
        If (rdr.Depth <= depth) Then _
            Return
        Do While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then _
                Return
        Loop
        Dim coll_pp As New List(Of G3dPunto)
        XmlConv.XmlTCollectionLeggi(rdr, ns_uri, coll_pp)
        ' The vertex count follows the file and is not forced to four.
        m_ppp = coll_pp.ToArray

        ' Legge il centro della proiezione in piano campagna della fondazione
        Do While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then _
                Return
        Loop
        m_cpp.ConvertiDaXml(rdr, ns_uri)

        ' Legge le sollecitazioni agenti sul piano di posa (sistema locale fondazione)
        Do While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then _
                Return
        Loop
        m_spp.ConvertiDaXml(rdr, ns_uri)

        ' Legge i dati generali sul piano di posa ridotto
        Do While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then _
                Return
        Loop
        m_ppr.ConvertiDaXml(rdr, ns_uri)

        ' In 1.0 files the walls are reset to empty, so values from an earlier load or
        ' calculation do not remain.
        If (vers_doc < 2.0) Then
            '   Pareti non presenti nella versione 1.0

            m_prs_x1 = New GeoDatiFondSupPareteRettangolare()
            m_prs_x0 = New GeoDatiFondSupPareteRettangolare()
            m_prs_y1 = New GeoDatiFondSupPareteRettangolare()
            m_prs_y0 = New GeoDatiFondSupPareteRettangolare()

        Else
            ' Legge i dati generali sulla parete X+
            Do While (rdr.NodeType <> XmlNodeType.Element)
                rdr.Read()
                If (rdr.Depth <= depth) Then _
                    Return
            Loop
            m_prs_x1.ConvertiDaXml(rdr, ns_uri)

            ' Legge i dati generali sulla parete X-
            Do While (rdr.NodeType <> XmlNodeType.Element)
                rdr.Read()
                If (rdr.Depth <= depth) Then _
                    Return
            Loop
            m_prs_x0.ConvertiDaXml(rdr, ns_uri)

            ' Legge i dati generali sulla parete Y+
            Do While (rdr.NodeType <> XmlNodeType.Element)
                rdr.Read()
                If (rdr.Depth <= depth) Then _
                    Return
            Loop
            m_prs_y1.ConvertiDaXml(rdr, ns_uri)

            ' Legge i dati generali sulla parete Y-
            Do While (rdr.NodeType <> XmlNodeType.Element)
                rdr.Read()
                If (rdr.Depth <= depth) Then _
                    Return
            Loop
            m_prs_y0.ConvertiDaXml(rdr, ns_uri)

        End If

        ' This moves the reader past the end of this element, so the caller resumes at the
        ' next node.
        XmlConv.XmlEsciDaElemento(rdr, depth)

    End Sub

    Public Shared Function _
        NomeElementoXml(ByVal ns_prefix As String) As String

        ' Without a prefix this returns the bare name, the same name ConvertiDaXml checks for.
        If (String.IsNullOrEmpty(ns_prefix)) Then
            Return "GeoDatiFondSupRettangolare"
        Else
            Return (ns_prefix + ":GeoDatiFondSupRettangolare")
        End If

    End Function

#End Region

End Class
