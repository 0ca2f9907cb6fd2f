Imports System.Xml

''' <summary>
''' Stratigrafia piana nel piano x-z: strati paralleli, inclinati di StrInclinazione (gradi, quota
''' crescente con x) e descritti dallo spessore, a partire dal piano campagna ZCampagna misurato in
''' XCentrale; falde orizzontali fra le quote z0 (superiore) e z1 (inferiore), con quota
''' piezometrica zp facoltativa.
''' </summary>
<Serializable()> Public NotInheritable Class GeoStrPiana2d
    Implements ICloneable, IErrAutoDiagnosi, IXmlConvertibile, IGeoStratigrafia

    ''' <summary>
    ''' Strato: terreno, quota superiore z0 (in XCentrale) e identificativo. Nella stratigrafia la
    ''' quota inferiore è la quota superiore dello strato sotto, e per l'ultimo z0 - HUltimo;
    ''' Altezza e z1 ne derivano. Fuori da una stratigrafia lo strato tiene il proprio spessore.
    ''' </summary>
    <Serializable()> Public NotInheritable Class DatiStrato
        Public Property Terra As GeoTerreno = New GeoTerreno
        Public Property Id As String = String.Empty
        ''' <summary>Quota superiore in XCentrale.</summary>
        Public Property z0 As Double
        Friend m_own As GeoStrPiana2d
        Private m_h As Double
        ''' <summary>
        ''' Spessore. Assegnarlo sposta in basso (o in alto) gli strati sottostanti; per l'ultimo
        ''' strato è HUltimo.
        ''' </summary>
        Public Property Altezza As Double
            Get
                If m_own Is Nothing Then Return m_h
                Return m_own.AltezzaStrato(Me)
            End Get
            Set(ByVal value As Double)
                If m_own Is Nothing Then m_h = value Else m_own.ImpostaAltezzaStrato(Me, value)
            End Set
        End Property
        ''' <summary>Quota inferiore in XCentrale (z0 - Altezza).</summary>
        Public Property z1 As Double
            Get
                Return z0 - Altezza
            End Get
            Set(ByVal value As Double)
                Altezza = z0 - value
            End Set
        End Property
        Public Function Clone() As DatiStrato
            Dim c As New DatiStrato With {.Terra = Terra.Clone(), .Id = Id, .z0 = z0}
            c.m_h = Altezza
            Return c
        End Function
    End Class


    Private m_zc As Double
    Private m_hu As Double = 100.0
    Private m_xc As Double
    Private m_inc As Double
    Private m_str As New List(Of DatiStrato)
    Private m_fal As New List(Of GeoFalda2d)

    Public Sub New()
    End Sub

    Public Sub New(ByVal o As GeoStrPiana2d)
        m_zc = o.m_zc : m_xc = o.m_xc : m_inc = o.m_inc : m_hu = o.m_hu
        m_str = o.m_str.Select(Function(s) s.Clone()).ToList()
        For Each s As DatiStrato In m_str
            s.m_own = Me
        Next
        m_fal = o.m_fal.Select(Function(f) f.Clone()).ToList()
    End Sub

#Region "Generali"
    ''' <summary>Piano campagna in XCentrale; assegnarlo trasla tutti gli strati.</summary>
    Public Property ZCampagna As Double
        Get
            If m_str.Count > 0 Then Return m_str(0).z0
            Return m_zc
        End Get
        Set(ByVal value As Double)
            Dim dz As Double = value - ZCampagna
            m_zc = value
            For Each s As DatiStrato In m_str
                s.z0 += dz
            Next
        End Set
    End Property

    Public Property XCentrale As Double
        Get
            Return m_xc
        End Get
        Set(ByVal value As Double)
            m_xc = value
        End Set
    End Property

    ''' <summary>Inclinazione degli strati, in gradi.</summary>
    Public Property StrInclinazione As Double
        Get
            Return m_inc
        End Get
        Set(ByVal value As Double)
            m_inc = value
        End Set
    End Property

    Public ReadOnly Property StrInclinazioneRad As Double
        Get
            Return m_inc * Math.PI / 180.0
        End Get
    End Property

    ''' <summary>Variazione di quota degli strati fra XCentrale e x.</summary>
    Private Function Dz(ByVal x As Double) As Double
        Return (x - m_xc) * Math.Tan(StrInclinazioneRad)
    End Function

    ''' <summary>Quota del piano campagna (sommità del primo strato) in XCentrale o in x.</summary>
    Public Function ZMax() As Double
        Return ZCampagna
    End Function
    Public Function ZMax(ByVal x As Double) As Double
        Return ZCampagna + Dz(x)
    End Function

    ''' <summary>Sondaggio verticale in XCentrale o in x.</summary>
    Public Function SondaggioVerticale() As GeoSondStrPiana2d
        Return New GeoSondStrPiana2d(Me)
    End Function
    Public Function SondaggioVerticale(ByVal x As Double) As GeoSondStrPiana2d
        Return New GeoSondStrPiana2d(Me, x, 0, ZMax(x))
    End Function

    '' Spessore dello strato s: fino allo strato sotto, o HUltimo per l'ultimo.
    Friend Function AltezzaStrato(ByVal s As DatiStrato) As Double
        Dim i As Integer = m_str.IndexOf(s)
        If i >= 0 AndAlso i < m_str.Count - 1 Then Return s.z0 - m_str(i + 1).z0
        Return m_hu
    End Function

    '' Nuovo spessore dello strato s: gli strati sotto traslano; per l'ultimo cambia HUltimo.
    Friend Sub ImpostaAltezzaStrato(ByVal s As DatiStrato, ByVal h As Double)
        Dim i As Integer = m_str.IndexOf(s)
        If i >= 0 AndAlso i < m_str.Count - 1 Then
            Dim dz As Double = (s.z0 - h) - m_str(i + 1).z0
            For j As Integer = i + 1 To m_str.Count - 1
                m_str(j).z0 += dz
            Next
        Else
            m_hu = h
        End If
    End Sub

    '' Quota da cui parte uno strato aggiunto in fondo.
    Private Function QuotaFondo() As Double
        If m_str.Count = 0 Then Return m_zc
        Return m_str(m_str.Count - 1).z0 - AltezzaNuovoStrato()
    End Function

    '' Aggiunge s in fondo con spessore h (che diventa HUltimo).
    Private Sub AggiungiInFondo(ByVal s As DatiStrato, ByVal h As Double)
        s.z0 = QuotaFondo()
        s.m_own = Me
        m_str.Add(s)
        m_hu = h
    End Sub
#End Region

#Region "Strati"
    ''' <summary>Numero di strati; assegnarlo aggiunge (spessore HUltimo) o toglie strati in fondo.</summary>
    Public Property StrNumero() As Integer
        Get
            Return m_str.Count
        End Get
        Set(ByVal value As Integer)
            StrImposta(value)
        End Set
    End Property

    ''' <summary>
    ''' Spessore dell'ultimo strato, che non ha un limite inferiore proprio; è anche lo spessore
    ''' dato agli strati aggiunti senza spessore. Assegnarlo cambia lo spessore dell'ultimo strato.
    ''' </summary>
    Public Property HUltimo() As Double
        Get
            Return m_hu
        End Get
        Set(ByVal value As Double)
            m_hu = value
        End Set
    End Property

    '' Spessore di uno strato aggiunto senza spessore.
    Private Function AltezzaNuovoStrato() As Double
        Return If(m_hu > 0 AndAlso m_hu < 1.0E+30, m_hu, 100.0)
    End Function

    ''' <summary>
    ''' Porta il riferimento della stratigrafia in (x, z): XCentrale diventa x e il piano campagna
    ''' in x diventa z (tutti gli strati traslano con esso).
    ''' </summary>
    Public Sub Centra(ByVal x As Double, ByVal z As Double)
        m_xc = x
        ZCampagna = z
    End Sub

    Default Public ReadOnly Property Strato(ByVal i As Integer) As DatiStrato
        Get
            Return m_str(i)
        End Get
    End Property

    Public Function StrId(ByVal i As Integer) As String
        Return m_str(i).Id
    End Function

    Public Sub StrAggiungi()
        StrAggiungi(AltezzaNuovoStrato())
    End Sub
    ''' <summary>Aggiunge in fondo uno strato di spessore altezza (che diventa HUltimo).</summary>
    Public Sub StrAggiungi(ByVal altezza As Double)
        ' Il nuovo strato prende i dati dell'ultimo (come dicono i modelli che lo chiamano).
        Dim s As New DatiStrato
        If m_str.Count > 0 Then s.Terra = m_str(m_str.Count - 1).Terra.Clone()
        AggiungiInFondo(s, altezza)
    End Sub
    ''' <summary>Aggiunge uno strato di terreno con nome, coesione, angolo di attrito, peso di volume e spessore.</summary>
    Public Sub StrAggiungi(ByVal nome As String, ByVal coe As Double, ByVal fi As Double, ByVal gt As Double, ByVal altezza As Double)
        Dim t As New GeoTerreno
        t.Nome = nome
        t.Coe(0) = coe
        t.Fi(0) = fi
        t.Gt = gt
        t.Gd = gt
        AggiungiInFondo(New DatiStrato With {.Terra = t}, altezza)
    End Sub
    ''' <summary>Inserisce uno strato in posizione i; gli strati da i in giù scendono del suo spessore.</summary>
    Public Sub StrInserisci(ByVal i As Integer)
        If i >= m_str.Count Then
            StrAggiungi()
            Return
        End If
        Dim h As Double = AltezzaNuovoStrato()
        Dim s As New DatiStrato With {.z0 = m_str(i).z0, .Terra = m_str(i).Terra.Clone()}
        s.m_own = Me
        For j As Integer = i To m_str.Count - 1
            m_str(j).z0 -= h
        Next
        m_str.Insert(i, s)
    End Sub
    ''' <summary>Elimina lo strato i; gli strati sotto salgono del suo spessore.</summary>
    Public Sub StrElimina(ByVal i As Integer)
        Dim h As Double = m_str(i).Altezza
        Dim ultimo As Boolean = (i = m_str.Count - 1)
        m_str(i).m_own = Nothing
        m_str.RemoveAt(i)
        If Not ultimo Then
            For j As Integer = i To m_str.Count - 1
                m_str(j).z0 += h
            Next
        End If
    End Sub
    Public Sub StrSvuota()
        m_str.Clear()
    End Sub
    ''' <summary>Porta a n il numero degli strati (aggiungendo in fondo o togliendo gli ultimi).</summary>
    Public Sub StrImposta(ByVal n As Integer)
        Do While m_str.Count > n
            m_str.RemoveAt(m_str.Count - 1)
        Loop
        Do While m_str.Count < n
            AggiungiInFondo(New DatiStrato, AltezzaNuovoStrato())
        Loop
    End Sub

    ''' <summary>
    ''' Quota superiore dello strato i in XCentrale (per i = 0 il piano campagna). Assegnarla sposta
    ''' solo il limite con lo strato sopra.
    ''' </summary>
    Public Property StrZ0(ByVal i As Integer) As Double
        Get
            Return m_str(i).z0
        End Get
        Set(ByVal value As Double)
            m_str(i).z0 = value
            If i = 0 Then m_zc = value
        End Set
    End Property
    ''' <summary>Quota superiore dello strato i in x; assegnarla fissa quella quota in x.</summary>
    Public Property StrZ0(ByVal i As Integer, ByVal x As Double) As Double
        Get
            Return m_str(i).z0 + Dz(x)
        End Get
        Set(ByVal value As Double)
            StrZ0(i) = value - Dz(x)
        End Set
    End Property
    ''' <summary>
    ''' Quota inferiore dello strato i in XCentrale. Assegnarla sposta il limite con lo strato
    ''' sotto; per l'ultimo strato cambia HUltimo.
    ''' </summary>
    Public Property StrZ1(ByVal i As Integer) As Double
        Get
            Return m_str(i).z1
        End Get
        Set(ByVal value As Double)
            If i < m_str.Count - 1 Then
                m_str(i + 1).z0 = value
            Else
                m_hu = m_str(i).z0 - value
            End If
        End Set
    End Property
    Public ReadOnly Property StrZ1(ByVal i As Integer, ByVal x As Double) As Double
        Get
            Return m_str(i).z1 + Dz(x)
        End Get
    End Property
    Public Sub StrZInd(ByVal i As Integer, ByRef z0 As Double, ByRef z1 As Double)
        z0 = StrZ0(i) : z1 = StrZ1(i)
    End Sub
    Public Sub StrZInd(ByVal i As Integer, ByVal x As Double, ByRef z0 As Double, ByRef z1 As Double)
        z0 = StrZ0(i, x) : z1 = StrZ1(i, x)
    End Sub
    Public Function StrZMax() As Double
        Return ZCampagna
    End Function
    Public Function StrZMin() As Double
        If m_str.Count = 0 Then Return m_zc
        Return m_str(m_str.Count - 1).z1
    End Function

    ''' <summary>Indice dello strato che contiene la quota z (in XCentrale o in x), -1 se nessuno.</summary>
    Public Function StrIndice(ByVal z As Double) As Integer
        Return StrIndice(m_xc, z)
    End Function
    Public Function StrIndice(ByVal x As Double, ByVal z As Double) As Integer
        For i As Integer = 0 To m_str.Count - 1
            If z <= StrZ0(i, x) AndAlso z > StrZ1(i, x) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Terreno alla quota z in XCentrale (Nothing se fuori dagli strati).</summary>
    Public Function StratoQuota(ByVal z As Double) As GeoTerreno
        Dim i As Integer = StrIndice(z)
        If i < 0 Then Return Nothing
        Return m_str(i).Terra
    End Function

    ''' <summary>Retta del tetto dello strato i: punto in XCentrale e direzione.</summary>
    Public Sub StrOrizzonteSup(ByVal i As Integer, ByRef p As G2dPunto, ByRef v As G2dVettore)
        p = New G2dPunto(m_xc, StrZ0(i))
        v = New G2dVettore(Math.Cos(StrInclinazioneRad), Math.Sin(StrInclinazioneRad))
    End Sub

    ''' <summary>Intersezione della retta (p, v) con il tetto dello strato i; falso se parallele.</summary>
    Public Function StrIntersecaSup(ByVal i As Integer, ByVal p As G2dPunto, ByVal v As G2dVettore, ByRef pt As G2dPunto) As Boolean
        Dim p0 As G2dPunto = Nothing, v0 As G2dVettore = Nothing
        StrOrizzonteSup(i, p0, v0)
        Return G2d.IntersecaRette(p, v, p0, v0, pt) = 1
    End Function
    ''' <summary>Intersezione della retta (p, v) con il letto dello strato i; falso se parallele.</summary>
    Public Function StrIntersecaInf(ByVal i As Integer, ByVal p As G2dPunto, ByVal v As G2dVettore, ByRef pt As G2dPunto) As Boolean
        Dim p0 As New G2dPunto(m_xc, StrZ1(i))
        Dim v0 As New G2dVettore(Math.Cos(StrInclinazioneRad), Math.Sin(StrInclinazioneRad))
        Return G2d.IntersecaRette(p, v, p0, v0, pt) = 1
    End Function

    ''' <summary>Vero se gli strati (terreni e spessori) coincidono con quelli di v.</summary>
    Public Function StrUguali(ByVal v As GeoStrPiana2d) As Boolean
        If v Is Nothing OrElse v.m_str.Count <> m_str.Count Then Return False
        For i As Integer = 0 To m_str.Count - 1
            If m_str(i).Altezza <> v.m_str(i).Altezza OrElse Not Object.Equals(m_str(i).Terra, v.m_str(i).Terra) Then Return False
        Next
        Return ZCampagna = v.ZCampagna AndAlso m_inc = v.m_inc
    End Function
#End Region

#Region "Falde"
    Public Property FalNumero() As Integer
        Get
            Return m_fal.Count
        End Get
        Set(ByVal value As Integer)
            FalImposta(value)
        End Set
    End Property

    Public ReadOnly Property Falda(ByVal i As Integer) As GeoFalda2d
        Get
            Return m_fal(i)
        End Get
    End Property

    Public Function FalId(ByVal i As Integer) As String
        Return m_fal(i).Id
    End Function

    Public Sub FalAggiungi()
        FalAggiungi(ZCampagna - StrZMin())
    End Sub
    ''' <summary>
    ''' Aggiunge una falda spessa altezza (come StrAggiungi lo strato): la prima dal piano campagna,
    ''' le altre 50 sotto il fondo dell'ultima, come CtlStratigrafia.FalAggiungi.
    ''' </summary>
    Public Sub FalAggiungi(ByVal altezza As Double)
        Dim z0 As Double = If(m_fal.Count = 0, ZCampagna, m_fal(m_fal.Count - 1).z1 - 50.0)
        m_fal.Add(New GeoFalda2d With {.z0 = z0, .z1 = z0 - altezza, .zp = z0})
    End Sub
    Public Sub FalInserisci(ByVal i As Integer)
        m_fal.Insert(i, New GeoFalda2d With {.z0 = ZCampagna, .z1 = StrZMin(), .zp = ZCampagna})
    End Sub
    Public Sub FalElimina(ByVal i As Integer)
        m_fal.RemoveAt(i)
    End Sub
    Public Sub FalSvuota()
        m_fal.Clear()
    End Sub
    Public Sub FalImposta(ByVal n As Integer)
        Do While m_fal.Count > n
            m_fal.RemoveAt(m_fal.Count - 1)
        Loop
        Do While m_fal.Count < n
            FalAggiungi()
        Loop
    End Sub

    Public Property FalZ0(ByVal i As Integer) As Double
        Get
            Return m_fal(i).z0
        End Get
        Set(ByVal value As Double)
            m_fal(i).z0 = value
        End Set
    End Property
    Public Property FalZ1(ByVal i As Integer) As Double
        Get
            Return m_fal(i).z1
        End Get
        Set(ByVal value As Double)
            m_fal(i).z1 = value
        End Set
    End Property
    Public Sub FalZInd(ByVal i As Integer, ByRef z0 As Double, ByRef z1 As Double)
        z0 = m_fal(i).z0 : z1 = m_fal(i).z1
    End Sub

    ''' <summary>Vero se la quota z è immersa nella falda i.</summary>
    Public Function FalBagna(ByVal i As Integer, ByVal z As Double) As Boolean
        Return m_fal(i).Attiva AndAlso z <= m_fal(i).z0 AndAlso z > m_fal(i).z1
    End Function

    ''' <summary>Indice (fra tutte le falde) della falda attiva che contiene z, -1 se nessuna.</summary>
    Public Function FalIndice(ByVal z As Double) As Integer
        For i As Integer = 0 To m_fal.Count - 1
            If FalBagna(i, z) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Fluido alla quota z (Nothing se nessuna falda).</summary>
    Public Function FaldaQuota(ByVal z As Double) As GeoFluido
        Dim i As Integer = FalIndice(z)
        If i < 0 Then Return Nothing
        Return m_fal(i).Fluido
    End Function

    Public Function FalNumeroAttive() As Integer
        Return m_fal.Where(Function(f) f.Attiva).Count()
    End Function

    ''' <summary>Indice (fra tutte le falde) della i-esima falda attiva.</summary>
    Public Function FalIndiceAttiva(ByVal i As Integer) As Integer
        Dim k As Integer = -1
        For j As Integer = 0 To m_fal.Count - 1
            If m_fal(j).Attiva Then
                k += 1
                If k = i Then Return j
            End If
        Next
        Return -1
    End Function

    ''' <summary>Superficie della falda i: punto in XCentrale e direzione orizzontale.</summary>
    Public Sub FalOrizzonteSup(ByVal i As Integer, ByRef p As G2dPunto, ByRef v As G2dVettore)
        p = New G2dPunto(m_xc, m_fal(i).z0)
        v = New G2dVettore(1, 0)
    End Sub
    Public Function FalIntersecaSup(ByVal i As Integer, ByVal p As G2dPunto, ByVal v As G2dVettore, ByRef pt As G2dPunto) As Boolean
        Return G2d.IntersecaRette(p, v, New G2dPunto(m_xc, m_fal(i).z0), New G2dVettore(1, 0), pt) = 1
    End Function
    Public Function FalIntersecaInf(ByVal i As Integer, ByVal p As G2dPunto, ByVal v As G2dVettore, ByRef pt As G2dPunto) As Boolean
        Return G2d.IntersecaRette(p, v, New G2dPunto(m_xc, m_fal(i).z1), New G2dVettore(1, 0), pt) = 1
    End Function
#End Region

#Region "Interfacce"
    ''' <summary>IGeoStratigrafia (GeoDatiPalo): le quote in (x, y) sono quelle del sondaggio verticale in x.</summary>
    Private Function SondaggioXY(ByVal x As Double, ByVal y As Double) As IGeoSondaggioVerticale Implements IGeoStratigrafia.SondaggioVerticale
        Return SondaggioVerticale(x)
    End Function
    Private Function PressNeutXYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double Implements IGeoStratigrafia.TensPressNeut
        Return SondaggioVerticale(x).TensPressNeut(z)
    End Function
    Private Function PressNeutXYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double Implements IGeoStratigrafia.TensPressNeut
        Return SondaggioVerticale(x).TensPressNeut(z, cgt, cgf)
    End Function
    Private Function Sigmah0XYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double Implements IGeoStratigrafia.TensSigmah0
        Return SondaggioVerticale(x).TensSigmah(z)
    End Function
    Private Function Sigmah0XYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double Implements IGeoStratigrafia.TensSigmah0
        Return SondaggioVerticale(x).TensSigmah(z, cgt, cgf)
    End Function
    Private Function Sigma1h0XYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double Implements IGeoStratigrafia.TensSigma1h0
        Return SondaggioVerticale(x).TensSigma1h(z)
    End Function
    Private Function Sigma1h0XYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double Implements IGeoStratigrafia.TensSigma1h0
        Return SondaggioVerticale(x).TensSigma1h(z, cgt, cgf)
    End Function
    Private Function Sigmav0XYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double Implements IGeoStratigrafia.TensSigmav0
        Return SondaggioVerticale(x).TensSigmav(z)
    End Function
    Private Function Sigmav0XYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double Implements IGeoStratigrafia.TensSigmav0
        Return SondaggioVerticale(x).TensSigmav(z, cgt, cgf)
    End Function
    Private Function Sigma1v0XYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double Implements IGeoStratigrafia.TensSigma1v0
        Return SondaggioVerticale(x).TensSigma1v(z)
    End Function
    Private Function Sigma1v0XYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double Implements IGeoStratigrafia.TensSigma1v0
        Return SondaggioVerticale(x).TensSigma1v(z, cgt, cgf)
    End Function
    Private Function TerrenoXYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double) As GeoTerreno Implements IGeoStratigrafia.TerrenoPunto
        Dim i As Integer = StrIndice(x, z)
        Return If(i < 0, Nothing, m_str(i).Terra)
    End Function
    Private Function FluidoXYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double) As GeoFluido Implements IGeoStratigrafia.FluidoPunto
        Return FaldaQuota(z)
    End Function

    ''' <summary>
    ''' Sostituisce strati e falde con quelli del controllo: il piano campagna è cst.z0, ogni
    ''' strato prende terreno e spessore, ogni falda quote e fluido.
    ''' </summary>
    Public Sub CopiaDatiDaCtl(ByVal cst As CtlStratigrafia)
        m_str.Clear()
        m_zc = cst.z0
        Dim z As Double = cst.z0
        For i As Integer = 0 To cst.StrNumero - 1
            Dim s As New DatiStrato With {.z0 = z}
            s.Terra.CopiaDatiDaCtl(cst(i))
            s.m_own = Me
            m_str.Add(s)
            z -= cst(i).Altezza
            m_hu = cst(i).Altezza
        Next
        m_fal.Clear()
        For j As Integer = 0 To cst.FalNumero - 1
            Dim cf As CtlFalda = cst.Falda(j)
            Dim f As New GeoFalda2d With {.z0 = cf.z0, .z1 = cf.z1, .zp = cf.zp, .UsaZp = cf.UsaZp}
            f.Fluido.CopiaDatiDaCtl(cf)
            m_fal.Add(f)
        Next
    End Sub

    ''' <summary>Scrive strati e falde nel controllo, al posto dei suoi.</summary>
    Public Sub CopiaDatiInCtl(ByVal cst As CtlStratigrafia)
        cst.StrSvuota()
        cst.z0 = ZCampagna
        For i As Integer = 0 To m_str.Count - 1
            Dim cs As New CtlStrato()
            m_str(i).Terra.CopiaDatiInCtl(cs)
            cs.Altezza = m_str(i).Altezza
            cst.StrAggiungi(cs)
        Next
        cst.FalSvuota()
        For j As Integer = 0 To m_fal.Count - 1
            Dim cf As New CtlFalda()
            m_fal(j).Fluido.CopiaDatiInCtl(cf)
            cf.z0 = m_fal(j).z0
            cf.z1 = m_fal(j).z1
            cf.zp = m_fal(j).zp
            cf.UsaZp = m_fal(j).UsaZp
            cst.FalAggiungi(cf)
        Next
    End Sub

    Public Function Clone() As GeoStrPiana2d
        Return New GeoStrPiana2d(Me)
    End Function
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>Same layers (StrUguali), centre and water tables: the models' data compare their stratigraphy so.</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim v As GeoStrPiana2d = TryCast(obj, GeoStrPiana2d)
        If v Is Nothing OrElse Not StrUguali(v) OrElse m_xc <> v.m_xc OrElse m_fal.Count <> v.m_fal.Count Then Return False
        For i As Integer = 0 To m_fal.Count - 1
            Dim a As GeoFalda2d = m_fal(i), b As GeoFalda2d = v.m_fal(i)
            If a.z0 <> b.z0 OrElse a.z1 <> b.z1 OrElse a.zp <> b.zp OrElse a.UsaZp <> b.UsaZp OrElse a.Attiva <> b.Attiva OrElse Not Object.Equals(a.Fluido, b.Fluido) Then Return False
        Next
        Return True
    End Function
    Public Overrides Function GetHashCode() As Integer
        Return m_str.Count
    End Function

    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        Return Controlla(New ErrAscoltaEccezione(Nothing, False))
    End Function
    ''' <summary>Strati con spessore positivo e falde con z0 non inferiore a z1.</summary>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
        Dim n0 As Integer = aee.NumeroErrori
        For i As Integer = 0 To m_str.Count - 1
            If m_str(i).Altezza <= 0 Then aee.Errore(String.Format("Strato {0}: spessore non positivo.", i + 1), Err.LivelloErrore.Normale)
            m_str(i).Terra.Controlla(aee)
        Next
        For i As Integer = 0 To m_fal.Count - 1
            If m_fal(i).z0 < m_fal(i).z1 Then aee.Errore(String.Format("Falda {0}: quota superiore minore di quella inferiore.", i + 1), Err.LivelloErrore.Normale)
        Next
        Return aee.NumeroErrori - n0
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoStrPiana2d", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("zc", ns_uri, XmlConvert.ToString(ZCampagna))
        wrt.WriteAttributeString("hu", ns_uri, XmlConvert.ToString(m_hu))
        wrt.WriteAttributeString("xc", ns_uri, XmlConvert.ToString(m_xc))
        wrt.WriteAttributeString("inc", ns_uri, XmlConvert.ToString(m_inc))
        For Each s As DatiStrato In m_str
            wrt.WriteStartElement("strato", ns_uri)
            wrt.WriteAttributeString("h", ns_uri, XmlConvert.ToString(s.Altezza))
            wrt.WriteAttributeString("id", ns_uri, s.Id)
            s.Terra.ConvertiInXml(wrt, ns_uri)
            wrt.WriteEndElement()
        Next
        For Each f As GeoFalda2d In m_fal
            wrt.WriteStartElement("falda", ns_uri)
            wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(f.z0))
            wrt.WriteAttributeString("z1", ns_uri, XmlConvert.ToString(f.z1))
            wrt.WriteAttributeString("zp", ns_uri, XmlConvert.ToString(f.zp))
            wrt.WriteAttributeString("uzp", ns_uri, XmlConvert.ToString(f.UsaZp))
            wrt.WriteAttributeString("att", ns_uri, XmlConvert.ToString(f.Attiva))
            wrt.WriteAttributeString("id", ns_uri, f.Id)
            f.Fluido.ConvertiInXml(wrt, ns_uri)
            wrt.WriteEndElement()
        Next
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoStrPiana2d" Then Throw New ErrXmlConvNomeElementoException("GeoStrPiana2d", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoStrPiana2d", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoStrPiana2d", rdr.Value)
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "zc" : m_zc = XmlConvert.ToDouble(rdr.Value)
                Case "hu" : m_hu = XmlConvert.ToDouble(rdr.Value)
                Case "xc" : m_xc = XmlConvert.ToDouble(rdr.Value)
                Case "inc" : m_inc = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        rdr.MoveToElement()
        m_str.Clear()
        m_fal.Clear()
        Dim depth As Integer = rdr.Depth
        If rdr.IsEmptyElement Then
            rdr.Read()
            Return
        End If
        rdr.Read()
        While rdr.Depth > depth
            If rdr.NodeType = XmlNodeType.Element AndAlso (rdr.LocalName = "strato" OrElse rdr.LocalName = "falda") Then
                Dim d As Integer = rdr.Depth
                Dim strato As Boolean = rdr.LocalName = "strato"
                Dim s As New DatiStrato
                Dim f As New GeoFalda2d
                If strato Then
                    s.Altezza = XmlConvert.ToDouble(rdr.GetAttribute("h", ns_uri))
                    s.Id = rdr.GetAttribute("id", ns_uri)
                Else
                    f.z0 = XmlConvert.ToDouble(rdr.GetAttribute("z0", ns_uri))
                    f.z1 = XmlConvert.ToDouble(rdr.GetAttribute("z1", ns_uri))
                    f.zp = XmlConvert.ToDouble(rdr.GetAttribute("zp", ns_uri))
                    f.UsaZp = XmlConvert.ToBoolean(rdr.GetAttribute("uzp", ns_uri))
                    f.Attiva = XmlConvert.ToBoolean(rdr.GetAttribute("att", ns_uri))
                    f.Id = rdr.GetAttribute("id", ns_uri)
                End If
                rdr.Read()
                Do While rdr.Depth > d AndAlso rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                Loop
                If rdr.Depth > d Then
                    If strato Then s.Terra.ConvertiDaXml(rdr, ns_uri) Else f.Fluido.ConvertiDaXml(rdr, ns_uri)
                    XmlConv.XmlEsciDaElemento(rdr, d)
                Else
                    rdr.Read()
                End If
                If strato Then m_str.Add(s) Else m_fal.Add(f)
                Continue While
            End If
            rdr.Read()
        End While
        rdr.Read()
        ' The layers read keep their own thickness ("h"): tops follow from the ground level.
        Dim zt As Double = m_zc
        For Each s As DatiStrato In m_str
            Dim h As Double = s.Altezza
            s.z0 = zt
            s.m_own = Me
            zt -= h
            m_hu = h
        Next
    End Sub
#End Region

End Class

''' <summary>Falda di una stratigrafia piana (<see cref="GeoStrPiana2d"/>): fluido, quote superiore e inferiore, quota piezometrica.</summary>
<Serializable()> Public NotInheritable Class GeoFalda2d
    Public Property Fluido As GeoFluido = New GeoFluido
    Public Property Attiva As Boolean = True
    Public Property z0 As Double
    Public Property z1 As Double
    Public Property zp As Double
    Public Property UsaZp As Boolean
    Public Property Id As String = String.Empty
    Public Function Clone() As GeoFalda2d
        Return New GeoFalda2d With {.Fluido = Fluido.Clone(), .Attiva = Attiva, .z0 = z0, .z1 = z1, .zp = zp, .UsaZp = UsaZp, .Id = Id}
    End Function
End Class
