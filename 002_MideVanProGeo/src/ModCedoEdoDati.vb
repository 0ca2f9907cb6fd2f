''' <summary>
''' Dati specifici per i moduli ModCedoEdo
''' </summary>
<Serializable()> Public NotInheritable Class ModCedoEdoDati
    Inherits ModDati
    ''' <summary>
    ''' Builds a complete default case. It has one load condition named "Cond. 1" with one value, a
    ''' circular loaded area based at z -300, two soil layers and one active water table. The names
    ''' array and the values array both start with one entry. CarNumero, CarAggiungi and CarElimina
    ''' keep the two arrays the same length after that.
    ''' </summary>
    Public Sub New()
        Me.m_ncc = New SDaVetStringhe(1)
        Me.m_ncc(0) = "Cond. 1"
        Me.m_fver = New SDaVetDouble(1)
        Me.m_fver(0) = 3.0041479749952396000000E6
        ' Circular is the default shape, so only m_tc1_r sizes the drawing. The rectangle sides
        ' are still set to positive values, so switching CarTipo to rectangular passes the side
        ' checks in EseguiControllo.
        Me.m_tc = G2d.Forma.Circolare
        Me.m_tc_z = -300.0
        Me.m_tc0_lx = 1329.340388179137
        Me.m_tc0_ly = 1329.340388179137
        Me.m_tc1_r = 750.0
        ' FalImposta(1) creates a single water table. Every Falda accessor in this class reads
        ' index 0 only.
        Me.m_str = New GeoStrPiana2d()
        Me.m_str.FalImposta(1)
        Me.m_str.Falda(0).Attiva = True
        Me.m_str.Falda(0).z0 = -150.0
        ' The lower limit is the most negative Single. ConvertiDerivataDaXml writes this same
        ' value again after reading a stratigraphy from XML.
        Me.m_str.Falda(0).z1 = -Single.MaxValue
        ' StrImposta(2) creates the two layers. HUltimo is then left at Single.MaxValue, the value
        ' it keeps everywhere in this class outside the brief changes in StrNumero and
        ' StrAggiungi.
        Me.m_str.StrImposta(2)
        Me.m_str.HUltimo = Single.MaxValue
        ' Layer 0 starts at z 0 and layer 1 starts at z -700, below it.
        Me.m_str.StrZ0(0) = 0.0
        Me.m_str.Strato(0).Terra.Nome = "argilla OC nocciola"
        Me.m_str.Strato(0).Terra.Gd = 0.0019
        Me.m_str.Strato(0).Terra.Gt = 0.0019
        Me.m_str.Strato(0).Terra.OCR = 5.0
        ' Each count is set to 1 before element 0 is written. The StrFi and StrSu properties only
        ' ever read and write element 0 of Fi and Su.
        Me.m_str.Strato(0).Terra.CoeNumero = 1
        Me.m_str.Strato(0).Terra.Coe(0) = 0.1
        Me.m_str.Strato(0).Terra.FiNumero = 1
        Me.m_str.Strato(0).Terra.Fi(0) = 22.0
        Me.m_str.Strato(0).Terra.SuNumero = 1
        Me.m_str.Strato(0).Terra.Su(0) = 0.8
        Me.m_str.Strato(0).Terra.Mv0Mv = 0.033
        Me.m_str.Strato(0).Terra.Mv1Cr = 0.177
        Me.m_str.Strato(0).Terra.Mv1Rr = 0.03
        Me.m_str.StrZ0(1) = -700.0
        Me.m_str.Strato(1).Terra.Nome = "argilla NC grigia"
        Me.m_str.Strato(1).Terra.Gd = 0.0018
        ' Gd equals Gt here. EseguiControllo requires 0 < Gd <= Gt, so equal weights pass.
        Me.m_str.Strato(1).Terra.Gt = 0.0018
        ' Normally consolidated: OCR 1, the lowest the check accepts (undefined it reads 0).
        Me.m_str.Strato(1).Terra.OCR = 1.0
        Me.m_str.Strato(1).Terra.CoeNumero = 1
        Me.m_str.Strato(1).Terra.Coe(0) = 0.1
        Me.m_str.Strato(1).Terra.FiNumero = 1
        Me.m_str.Strato(1).Terra.Fi(0) = 22.0
        Me.m_str.Strato(1).Terra.SuNumero = 1
        Me.m_str.Strato(1).Terra.Su(0) = 0.8
        Me.m_str.Strato(1).Terra.Mv0Mv = 0.033
        ' Layer 1 differs from layer 0 only in name, unit weights, OCR, Mv1Cr and Mv1Rr.
        Me.m_str.Strato(1).Terra.Mv1Cr = 0.124
        Me.m_str.Strato(1).Terra.Mv1Rr = 0.014
    End Sub
    '
    ' -----------------------------------------------------
    ' parametri specifici ModCedoEdo (versione 2)
    ' -----------------------------------------------------
    '
    ''' <summary>
    ''' metodo utilizzato per il calcolo dei cedimenti
    ''' </summary>
    Private m_cal As ModCedoEdo.ModMetodo = ModCedoEdo.ModMetodo.ConRapportiDiretto
    ''' <summary>
    ''' carichi applicati - nomi
    ''' </summary>
    Friend Property CarNomi() As SDaVetStringhe
        Get
            Return Me.m_ncc
        End Get
        Set(ByVal Value As SDaVetStringhe)
            ' Assigning a whole array here skips SegnalaModifica and ControllaDatoInserito.
            ' Nothing resizes m_fver to match the new names.
            Me.m_ncc = Value
        End Set
    End Property
    ''' <summary>
    ''' Load names, paired by index with the values in m_fver.
    ''' </summary>
    Private m_ncc As SDaVetStringhe
    ''' <summary>
    ''' carichi applicati - valori
    ''' </summary>
    Friend Property CarValori() As SDaVetDouble
        Get
            Return Me.m_fver
        End Get
        Set(ByVal Value As SDaVetDouble)
            Me.m_fver = Value
        End Set
    End Property
    ''' <summary>
    ''' Load values, one per name in m_ncc. EseguiControllo checks each value against the range 0 to
    ''' 1e9.
    ''' </summary>
    Private m_fver As SDaVetDouble
    ''' <summary>
    ''' Tipologia di carico
    ''' </summary>
    Private m_tc As G2d.Forma
    ''' <summary>
    ''' Quota dell'area di carico
    ''' </summary>
    Private m_tc_z As Double
    ''' <summary>
    ''' Tipologia di carico 0 
    ''' </summary>
    Private m_tc0_lx As Double
    ''' <summary>
    ''' Tipologia di carico 0 
    ''' </summary>
    Private m_tc0_ly As Double
    ''' <summary>
    ''' Tipologia di carico 1
    ''' </summary>
    Private m_tc1_r As Double
    '
    ' -----------------------------------------------------
    ' stratigrafia
    ' -----------------------------------------------------
    '
    ' stratigrafia
    Friend Property Stratigrafia() As GeoStrPiana2d
        Get
            Return Me.m_str
        End Get
        Set(ByVal Value As GeoStrPiana2d)
            ' Replacing the stratigraphy here skips SegnalaModifica and ControllaDatoInserito,
            ' unlike the Str* properties below.
            Me.m_str = Value
        End Set
    End Property
    ''' <summary>
    ''' The layers and the water table. All Str* and Falda* properties read and write through this
    ''' object.
    ''' </summary>
    Private m_str As GeoStrPiana2d
    ' parametri di interesse geotecnico
    ' 1) Fi
    ' 2) Su
    ' 3) Mv0Mv
    ' 4) Mv1Rr
    ' 5) Mv1Cr
    '
    ' set imposta
    '
    Public Property MetCalc() As ModCedoEdo.ModMetodo
        Get
            Return Me.m_cal
        End Get
        Set(ByVal Value As ModCedoEdo.ModMetodo)
            ' Every setter below follows this pattern. An unchanged value returns early, so no
            ' change is signalled. Otherwise the value is stored, SegnalaModifica is called, and
            ' then ControllaDatoInserito rechecks the data.
            If Me.m_cal = Value Then Return
            Me.m_cal = Value
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property CarNumero() As Integer
        Get
            ' The count is taken from the values array. The setter keeps the names array at the
            ' same length.
            Return Me.m_fver.Numero
        End Get
        Set(ByVal Value As Integer)
            If Me.m_fver.Numero = Value Then Return
            ' Both arrays are resized to the same count, so name i and value i keep pointing at
            ' the same load condition.
            Me.m_ncc.Numero = Value
            Me.m_fver.Numero = Value
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    ''' <summary>
    ''' This is the default property, so obj(i) returns the name of load condition i.
    ''' </summary>
    Default Public Property CarNome(ByVal i As Integer) As String
        Get
            Return Me.m_ncc(i)
        End Get
        Set(ByVal Value As String)
            ' The VB string = operator treats Nothing and an empty string as equal. Assigning one
            ' when the other is stored is therefore ignored.
            If Value = Me.m_ncc(i) Then Return
            Me.m_ncc(i) = Value
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property CarValore(ByVal i As Integer) As Double
        Get
            Return Me.m_fver(i)
        End Get
        Set(ByVal Value As Double)
            ' NaN never compares equal to anything. Assigning NaN is therefore always stored and
            ' signalled.
            If Value = Me.m_fver(i) Then Return
            Me.m_fver(i) = Value
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property CarTipo() As G2d.Forma
        Get
            Return Me.m_tc
        End Get
        Set(ByVal Value As G2d.Forma)
            ' The shape decides whether FonBase and FonAltezza read the rectangle sides or the
            ' radius. Both sets of sizes are kept whichever shape is active.
            If Me.m_tc = Value Then Return
            Me.m_tc = Value
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property CarQuota() As Double
        Get
            Return Me.m_tc_z
        End Get
        Set(ByVal Value As Double)
            ' This is the base level of the loaded area, used by every Fon* drawing method.
            ' EseguiControllo requires -1e5 < value <= m_str.ZMax().
            If Me.m_tc_z = Value Then Return
            Me.m_tc_z = Value
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property CarRettLatoX() As Double
        Get
            Return Me.m_tc0_lx
        End Get
        Set(ByVal Value As Double)
            ' Only the X side sets the drawing width in FonBase. The Y side only enters FonAltezza
            ' and the checks.
            If Me.m_tc0_lx = Value Then Return
            Me.m_tc0_lx = Value
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property CarRettLatoY() As Double
        Get
            Return Me.m_tc0_ly
        End Get
        Set(ByVal Value As Double)
            If Me.m_tc0_ly = Value Then Return
            Me.m_tc0_ly = Value
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property CarCircRaggio() As Double
        Get
            Return Me.m_tc1_r
        End Get
        Set(ByVal Value As Double)
            If Me.m_tc1_r = Value Then Return
            Me.m_tc1_r = Value
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property


    Public Property StrNumero() As Integer
        Get
            Return m_str.StrNumero
        End Get
        Set(ByVal Value As Integer)
            ' se il numero è uguale esce
            If Me.m_str.StrNumero = Value Then Exit Property
            ' HUltimo is set to 300 only while the layer count changes. It is then restored to
            ' Single.MaxValue, as StrAggiungi also does.
            m_str.HUltimo = 300.0
            ' imposta numero strati
            Me.m_str.StrNumero = Value
            m_str.HUltimo = Single.MaxValue
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public ReadOnly Property StrQuotaMax() As Double
        Get
            ' The same ZMax is the upper limit for the load level CarQuota in EseguiControllo.
            Return Me.m_str.ZMax()
        End Get
    End Property
    Public Property StrQuota(ByVal i As Integer) As Double
        Get
            Return Me.m_str.StrZ0(i)
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.StrZ0(i) = Value Then Exit Property
            ' No ordering between layer levels is enforced here. EseguiControllo hands the whole
            ' stratigraphy to m_str.Controlla.
            Me.m_str.StrZ0(i) = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrNome(ByVal i As Integer) As String
        Get
            Return Me.m_str.Strato(i).Terra.Nome
        End Get
        Set(ByVal Value As String)
            If Me.m_str.Strato(i).Terra.Nome = Value Then Exit Property
            Me.m_str.Strato(i).Terra.Nome = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrFi(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Fi(0)
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Fi(0) = Value Then Exit Property
            ' Only the first friction angle of the layer is edited. EseguiControllo requires it to
            ' be strictly between 0 and 90.
            Me.m_str.Strato(i).Terra.Fi(0) = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrSu(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Su(0)
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Su(0) = Value Then Exit Property
            ' Only the first undrained strength value is edited. The accepted range is 0 to 1e6,
            ' both ends included.
            Me.m_str.Strato(i).Terra.Su(0) = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrGd(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Gd
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Gd = Value Then Exit Property
            ' Neither setter enforces Gd <= Gt. For example, with Gd 0.0019, setting Gt to 0.0015
            ' is stored. EseguiControllo then reports the dry weight, with 0.0015 as its upper
            ' limit, rather than the saturated weight.
            Me.m_str.Strato(i).Terra.Gd = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrGt(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Gt
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Gt = Value Then Exit Property
            Me.m_str.Strato(i).Terra.Gt = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrOCR(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.OCR
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.OCR = Value Then Exit Property
            ' The accepted range is 1 to 100, both ends included.
            Me.m_str.Strato(i).Terra.OCR = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrE(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.e
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.e = Value Then Exit Property
            ' The constructor does not set e. Whatever the layer already holds is checked against
            ' 0 to 10.
            Me.m_str.Strato(i).Terra.e = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrMv0Mv(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Mv0Mv
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Mv0Mv = Value Then Exit Property
            ' This parameter and the ones below are all checked against 0 to 10, both ends
            ' included, so zero is accepted.
            Me.m_str.Strato(i).Terra.Mv0Mv = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrMv1RR(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Mv1Rr
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Mv1Rr = Value Then Exit Property
            Me.m_str.Strato(i).Terra.Mv1Rr = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrMv1CR(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Mv1Cr
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Mv1Cr = Value Then Exit Property
            Me.m_str.Strato(i).Terra.Mv1Cr = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrMv2cr(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Mv2Cr
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Mv2Cr = Value Then Exit Property
            ' The constructor does not set Mv2Cr or Mv2Cc. Their starting values come from the
            ' layer object itself.
            Me.m_str.Strato(i).Terra.Mv2Cr = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property StrMv2cc(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Mv2Cc
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Mv2Cc = Value Then Exit Property
            Me.m_str.Strato(i).Terra.Mv2Cc = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property FaldaAttiva() As Boolean
        Get
            ' Only water table 0 exists for this module, so only its flag is exposed.
            Return Me.m_str.Falda(0).Attiva
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_str.Falda(0).Attiva = Value Then Exit Property
            Me.m_str.Falda(0).Attiva = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property FaldaZ0() As Double
        Get
            Return Me.m_str.FalZ0(0)
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.FalZ0(0) = Value Then Exit Property
            ' The level is read and written through FalZ0(0) of the stratigraphy.
            Me.m_str.FalZ0(0) = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    Public Property FaldaGw() As Double
        Get
            Return Me.m_str.Falda(0).Fluido.Gw
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Falda(0).Fluido.Gw = Value Then Exit Property
            ' EseguiControllo checks this weight, against 0 to 100, only while FaldaAttiva is
            ' True.
            Me.m_str.Falda(0).Fluido.Gw = Value
            ' segnala modifica e controlla
            MyBase.SegnalaModifica()
            MyBase.ControllaDatoInserito()
        End Set
    End Property
    '
    ' imposta carichi
    '
    Public Sub CarAggiungi(ByVal nv As Double)
        ' The name is generated before the value is appended, so it is chosen among the existing
        ' names only. Both arrays grow by one at the same index.
        Me.m_ncc.Aggiungi(GeneraNomeCar())
        Me.m_fver.Aggiungi(nv)
        MyBase.SegnalaModifica()
        MyBase.ControllaDatoInserito()
    End Sub
    Public Sub CarElimina(ByVal i As Integer)
        ' At least one load condition is always kept. The count is read from the names array,
        ' which the other methods keep the same length as the values array.
        If Me.m_ncc.Numero <= 1 Then Exit Sub
        Me.m_ncc.Elimina(i)
        Me.m_fver.Elimina(i)
        MyBase.SegnalaModifica()
        MyBase.ControllaDatoInserito()
    End Sub
    '
    ' imposta strati
    '
    Public Sub StrAggiungi()
        ' 300 is both the temporary HUltimo value and the argument for the new layer. HUltimo goes
        ' back to Single.MaxValue right after.
        m_str.HUltimo = 300.0
        ' aggiunge uno strato
        m_str.StrAggiungi(300.0)
        m_str.HUltimo = Single.MaxValue
        ' segnala modifica e controlla
        MyBase.SegnalaModifica()
        MyBase.ControllaDatoInserito()
    End Sub
    Public Sub StrElimina(ByVal i As Integer)
        ' At least one layer is kept here. An empty stratigraphy can only arise through StrNumero
        ' = 0 or from XML, and EseguiControllo flags it.
        If m_str.StrNumero <= 1 Then Exit Sub
        m_str.StrElimina(i)
        ' segnala modifica e controlla
        MyBase.SegnalaModifica()
        MyBase.ControllaDatoInserito()
    End Sub
    '
    ' funzioni private
    '
    Private Function GeneraNomeCar() As String
        ' Tries "Cond. 1", "Cond. 2" and so on, and returns the first name not already present.
        ' For example, with "Cond. 1" and "Cond. 3" present it returns "Cond. 2", filling the
        ' lowest gap.
        Dim n As Integer = 0
        Dim nc As String = "Cond. " & (n + 1).ToString
        Do While (Me.m_ncc.Contiene(nc))
            n = n + 1
            nc = "Cond. " & (n + 1).ToString
        Loop
        Return nc
    End Function
    '
    Friend Function FonVertici() As G2dPoligono
        ' Vertices run top-right, top-left, bottom-left, bottom-right. For the default circle of
        ' radius 750 at z -300, x spans -750 to 750 and z spans -300 to -150.
        Dim plg As New G2dPoligono(4)
        plg.Vertice(0) = FonPuntoSuperioreDestro()
        plg.Vertice(1) = FonPuntoSuperioreSinistro()
        plg.Vertice(2) = FonPuntoInferioreSinistro()
        plg.Vertice(3) = FonPuntoInferioreDestro()
        Return plg
    End Function
    '
    Friend Function FonPoliCirc(ByVal zsup As Double, ByVal zinf As Double, ByVal larg As Double) As G2dPoligono
        ' A band with no height gives Nothing, so callers must test the result.
        If zsup <= zinf Then Return Nothing
        ' When the band lies wholly above or wholly below the load level, it is a plain rectangle
        ' as wide as the footing plus larg on each side.
        If zsup < Me.m_tc_z Or zinf > Me.m_tc_z Then
            Dim plg As New G2dPoligono(4)
            plg.Vertice(0) = New G2dPunto(Me.FonXMax + larg, zsup)
            plg.Vertice(1) = New G2dPunto(Me.FonXMin - larg, zsup)
            plg.Vertice(2) = New G2dPunto(Me.FonXMin - larg, zinf)
            plg.Vertice(3) = New G2dPunto(Me.FonXMax + larg, zinf)
            Return plg
        End If
        ' Here the band contains the load level. lu is its depth below that level and ld its
        ' height above, so m_tc_z + ld = zsup and m_tc_z - lu = zinf, both at least 0.
        Dim lu As Double = Me.m_tc_z - zinf
        Dim ld As Double = zsup - Me.m_tc_z
        ' The eight points trace the band with the footing cut out as a notch. For defaults with
        ' zsup 0, zinf -700 and larg 100, ld is 300 and lu is 400. The points are (-750,0),
        ' (-850,0), (-850,-700), (850,-700), (850,0), (750,0), (750,-300) and (-750,-300).
        Dim pl As New G2dPoligono(8)
        pl.Vertice(0) = New G2dPunto(Me.FonXMin, Me.m_tc_z + ld)
        pl.Vertice(1) = New G2dPunto(Me.FonXMin - larg, Me.m_tc_z + ld)
        pl.Vertice(2) = New G2dPunto(Me.FonXMin - larg, Me.m_tc_z - lu)
        pl.Vertice(3) = New G2dPunto(Me.FonXMax + larg, Me.m_tc_z - lu)
        pl.Vertice(4) = New G2dPunto(Me.FonXMax + larg, Me.m_tc_z + ld)
        pl.Vertice(5) = New G2dPunto(Me.FonXMax, Me.m_tc_z + ld)
        ' ld is 0 only when zsup equals the load level, so there is no notch. The last two points
        ' are then taken between the footing's bottom corners with PuntoMedio at 0.75 and 0.25, so
        ' the polygon keeps eight vertices.
        If ld > 0.0 Then
            pl.Vertice(6) = New G2dPunto(Me.FonXMax, Me.m_tc_z)
        Else
            pl.Vertice(6) = G2d.PuntoMedio(Me.FonPuntoInferioreSinistro, Me.FonPuntoInferioreDestro, 0.75)
        End If
        If ld > 0.0 Then
            pl.Vertice(7) = New G2dPunto(Me.FonXMin, Me.m_tc_z)
        Else
            pl.Vertice(7) = G2d.PuntoMedio(Me.FonPuntoInferioreSinistro, Me.FonPuntoInferioreDestro, 0.25)
        End If
        Return pl
    End Function
    '
    ' calcolo caratteristiche area di carico
    '
    Friend Function FonAltezza() As Double
        ' Height of the loaded area in the drawing. For example, a 1000 by 500 rectangle gives
        ' Max(200, 50) = 200, and the default circle of radius 750 gives 150. Any other shape gets
        ' 50.
        Select Case Me.m_tc
            Case Is = G2d.Forma.Rettangolare
                Return Math.Max(0.2 * Me.m_tc0_lx, 0.1 * Math.Min(Me.m_tc0_ly, Me.m_tc0_lx))
            Case Is = G2d.Forma.Circolare
                Return 0.2 * Me.m_tc1_r
            Case Else
        End Select
        Return 50.0
    End Function
    Friend Function FonBase() As Double
        ' Width of the loaded area in the drawing. It is the X side for a rectangle, the diameter
        ' for a circle (1500 for the default), and 200 for any other shape.
        Select Case Me.m_tc
            Case Is = G2d.Forma.Rettangolare
                Return Me.m_tc0_lx
            Case Is = G2d.Forma.Circolare
                Return 2.0 * Me.m_tc1_r
            Case Else
        End Select
        Return 200.0
    End Function
    '
    ' punti di interesse per il disegno dell'area di carico
    '
    Friend Function FonPuntoSuperioreDestro() As G2dPunto
        ' The loaded area is drawn from its base level m_tc_z upward by FonAltezza.
        Dim Pt As New G2dPunto(Me.FonXMax, Me.m_tc_z + Me.FonAltezza)
        Return Pt
    End Function
    Friend Function FonPuntoSuperioreSinistro() As G2dPunto
        Dim Pt As New G2dPunto(Me.FonXMin, Me.m_tc_z + Me.FonAltezza)
        Return Pt
    End Function
    Friend Function FonPuntoInferioreDestro() As G2dPunto
        Dim Pt As New G2dPunto(Me.FonXMax, Me.m_tc_z)
        Return Pt
    End Function
    Friend Function FonPuntoInferioreSinistro() As G2dPunto
        Dim Pt As New G2dPunto(Me.FonXMin, Me.m_tc_z)
        Return Pt
    End Function
    '
    ' ascissa minima e massima del disegno dell'area di carico
    '
    Friend Function FonXMax() As Double
        ' The drawing is centred on x 0, so the two edges are at plus and minus half of FonBase.
        Return 0.5 * Me.FonBase
    End Function
    Friend Function FonXMin() As Double
        Return -0.5 * Me.FonBase
    End Function
    '
    ' rettangoli del disegno: sotto la fondazione e ai suoi lati
    '
    ''' <summary>
    ''' Band under the footing base m_tc_z down to zinf, widened by larg on each side like the
    ''' soil of FonPoliCirc: p is its top-left corner, lar its width and alt its height.
    ''' </summary>
    Friend Sub FonRettSotto(ByVal zinf As Double, ByVal larg As Double, ByRef p As G2dPunto, ByRef lar As Double, ByRef alt As Double)
        ' The height is positive only when zinf lies below the load level. For defaults with zinf
        ' -1000 and larg 100, lar is 1700, alt is 700 and p is (-850, -300).
        lar = Me.FonBase + 2.0 * larg
        alt = Me.m_tc_z - zinf
        p = New G2dPunto(Me.FonXMin - larg, Me.m_tc_z)
    End Sub
    ''' <summary>
    ''' Frame left of the soil band of FonPoliCirc(zsup, zinf, larg), 2 * larg wide, a quarter of
    ''' its width away, spanning zsup down to zinf: p is its top-left corner.
    ''' </summary>
    Friend Sub FonRettLatoSx(ByVal zsup As Double, ByVal zinf As Double, ByVal larg As Double, ByRef p As G2dPunto, ByRef lar As Double, ByRef alt As Double)
        ' For defaults with larg 100, lar is 200 and the frame spans x -1100 to -900. The band's
        ' left edge is at -850, so the gap is 50, which is 0.25 * lar.
        lar = 2.0 * larg
        alt = zsup - zinf
        p = New G2dPunto(Me.FonXMin - larg - 1.25 * lar, zsup)
    End Sub
    ''' <summary>
    ''' Frame right of the soil band, the mirror of FonRettLatoSx.
    ''' </summary>
    Friend Sub FonRettLatoDx(ByVal zsup As Double, ByVal zinf As Double, ByVal larg As Double, ByRef p As G2dPunto, ByRef lar As Double, ByRef alt As Double)
        lar = 2.0 * larg
        alt = zsup - zinf
        ' This is the mirror of the left frame. For defaults with larg 100 it spans x 900 to 1100.
        p = New G2dPunto(Me.FonXMax + larg + 0.25 * lar, zsup)
    End Sub
    '
    ' -----------------------------------------------------
    ' parametri specifici della scritture XML
    ' -----------------------------------------------------
    '
    ''' <summary>
    ''' Ritorna il nome dell'elemento XML
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' The local name is the same one written by ConvertiDerivataInXml and checked by
        ' ConvertiDerivataDaXml. A prefix is joined to it with a colon.
        If String.IsNullOrEmpty(ns_prefix) Then Return "ModCedoEdoDati"
        Return ns_prefix & ":ModCedoEdoDati"
    End Function
    '
    ' -----------------------------------------------------
    ' controllo e duplicazione
    ' -----------------------------------------------------
    '
    Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)
        ' controllo della stratigrafia
        Me.m_str.Controlla(aee)
        ' Every problem is reported as Critico and checking continues, so one call can report many
        ' errors. With zero layers, the loop below runs zero times.
        If Me.m_str.StrNumero <= 0 Then aee.Errore("Non è definita una stratigrafia.", Err.LivelloErrore.Critico)
        ' caratteristiche dei materiali
        For i As Integer = 0 To Me.m_str.StrNumero - 1
            ' Messages number layers from 1, so index i appears as i + 1.
            If Me.m_str.Strato(i).Terra.Nome.Length <= 0 Then aee.Errore(String.Format("Lo strato {0} non ha nome.", i + 1), Err.LivelloErrore.Critico)
            ' Both ends are excluded, so 0 and 90 are rejected.
            If Me.m_str.Strato(i).Terra.Fi(0) <= 0.0 Or Me.m_str.Strato(i).Terra.Fi(0) >= 90.0 Then aee.ErroreNumeroOltreLimiti(String.Format("Angolo di attrito dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Fi(0), 0.0, 90.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Critico)
            If Me.m_str.Strato(i).Terra.Su(0) < 0.0 Or Me.m_str.Strato(i).Terra.Su(0) > 1.0E+06 Then aee.ErroreNumeroOltreLimiti(String.Format("Resistenza al taglio non drenata dello strato {0} non valida.", i + 1), Me.m_str.Strato(i).Terra.Su(0), 0.0, 1.0E+06, UMisGrandezza.Pressione, Err.LivelloErrore.Critico)
            ' The upper limit passed in the error is the layer's own Gt, tying the two weights
            ' together.
            If Me.m_str.Strato(i).Terra.Gd <= 0.0 Or Me.m_str.Strato(i).Terra.Gd > Me.m_str.Strato(i).Terra.Gt Then aee.ErroreNumeroOltreLimiti(String.Format("Peso di volume secco dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Gd, 0.0, Me.m_str.Strato(i).Terra.Gt, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
            If Me.m_str.Strato(i).Terra.Gt <= 0.0 Or Me.m_str.Strato(i).Terra.Gt > 100.0 Then aee.ErroreNumeroOltreLimiti(String.Format("Peso di volume saturo dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Gt, 0.0, 100.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
            If Me.m_str.Strato(i).Terra.OCR < 1.0 Or Me.m_str.Strato(i).Terra.OCR > 100.0 Then aee.ErroreNumeroOltreLimiti(String.Format("OCR dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.OCR, 1.0, 100.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
            If Me.m_str.Strato(i).Terra.e < 0.0 Or Me.m_str.Strato(i).Terra.e > 10.0 Then aee.ErroreNumeroOltreLimiti(String.Format("Indice dei vuoti dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.e, 0.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
            ' These five compressibility parameters share the range 0 to 10, both ends included.
            If Me.m_str.Strato(i).Terra.Mv0Mv < 0.0 Or Me.m_str.Strato(i).Terra.Mv0Mv > 10.0 Then aee.ErroreNumeroOltreLimiti(String.Format("Coefficiente di compressibilità dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Mv0Mv, 0.0, 10.0, UMisGrandezza.InversoPressione, Err.LivelloErrore.Critico)
            If Me.m_str.Strato(i).Terra.Mv1Rr < 0.0 Or Me.m_str.Strato(i).Terra.Mv1Rr > 10.0 Then aee.ErroreNumeroOltreLimiti(String.Format("Rapporto di ricompressione dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Mv1Rr, 0.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
            If Me.m_str.Strato(i).Terra.Mv1Cr < 0.0 Or Me.m_str.Strato(i).Terra.Mv1Cr > 10.0 Then aee.ErroreNumeroOltreLimiti(String.Format("Rapporto di compressione dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Mv1Cr, 0.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
            If Me.m_str.Strato(i).Terra.Mv2Cr < 0.0 Or Me.m_str.Strato(i).Terra.Mv2Cr > 10.0 Then aee.ErroreNumeroOltreLimiti(String.Format("Indice di ricompressione dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Mv2Cr, 0.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
            If Me.m_str.Strato(i).Terra.Mv2Cc < 0.0 Or Me.m_str.Strato(i).Terra.Mv2Cc > 10.0 Then aee.ErroreNumeroOltreLimiti(String.Format("Indice di compressione dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Mv2Cc, 0.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        Next i
        ' AndAlso means the weight of an inactive water table is never checked.
        If Me.FaldaAttiva AndAlso (Me.m_str.Falda(0).Fluido.Gw < 0.0 Or Me.m_str.Falda(0).Fluido.Gw > 100.0) Then aee.ErroreNumeroOltreLimiti("Peso di volume della falda non valido.", Me.m_str.Falda(0).Fluido.Gw, 0.0, 100.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
        ' Only the values are checked. Load names are not checked.
        For i As Integer = 0 To Me.m_fver.Numero - 1
            If Me.m_fver(i) < 0.0 Or Me.m_fver(i) > 1.0 * 10 ^ 9 Then aee.ErroreNumeroOltreLimiti(String.Format("Forza applicata {0} non valida.", i + 1), Me.m_fver(i), 0.0, 1.0 * 10 ^ 9, UMisGrandezza.Forza, Err.LivelloErrore.Critico)
        Next i
        ' For example, a load level above the top of the stratigraphy fails, and so does -1e5
        ' exactly.
        If Me.m_tc_z <= -1.0E+05 Or Me.m_tc_z > Me.m_str.ZMax() Then aee.ErroreNumeroOltreLimiti("Quota area caricata non valida.", Me.m_tc_z, -1.0E+05, Me.m_str.ZMax(), UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
        ' Only the sizes of the active shape are checked. A rectangle's radius, or a circle's
        ' sides, may hold any value.
        Select Case Me.m_tc
            Case Is = G2d.Forma.Rettangolare
                If Me.m_tc0_lx <= 0.0 Or Me.m_tc0_lx > 1.0E+05 Then aee.ErroreNumeroOltreLimiti("Lato X dell'area caricata non valido.", Me.m_tc0_lx, 0.0, 1.0E+05, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
                If Me.m_tc0_ly <= 0.0 Or Me.m_tc0_ly > 1.0E+05 Then aee.ErroreNumeroOltreLimiti("Lato Y dell'area caricata non valido.", Me.m_tc0_ly, 0.0, 1.0E+05, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
            Case Is = G2d.Forma.Circolare
                If Me.m_tc1_r <= 0.0 Or Me.m_tc1_r > 1.0E+05 Then aee.ErroreNumeroOltreLimiti("Raggio dell'area caricata non valido.", Me.m_tc1_r, 0.0, 1.0E+05, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
            Case Else
        End Select
    End Sub
    '
    Public Overrides Function Clone() As ModDati
        ' MemberwiseClone copies the numeric and enum fields and the references. The three
        ' reference members are then replaced with their own Clone results, so the copy does not
        ' hold the same objects as the original.
        Dim nv As ModCedoEdoDati = MyBase.MemberwiseClone
        nv.m_ncc = Me.m_ncc.Clone
        nv.m_fver = Me.m_fver.Clone
        nv.m_str = Me.m_str.Clone
        Return nv
    End Function
    '
    ' -----------------------------------------------------
    ' serializzazione binaria e XML
    ' -----------------------------------------------------
    '
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModDati.Campi)
        ' apertura tag
        wrt.WriteStartElement("ModCedoEdoDati", ns_uri)
        ' scrive la versione
        wrt.WriteAttributeString("versione", ns_uri, "2.0")
        ' scrive gli attributi dell'elemento
        wrt.WriteAttributeString("cal", ns_uri, System.Xml.XmlConvert.ToString(CInt(Me.m_cal)))
        ' Attributes must keep this order after versione: cal, tc, tc_z, tc0_lx, tc0_ly, tc1_r.
        ' The reader moves through them one by one and throws on any other name. Enums are written
        ' as integers.
        wrt.WriteAttributeString("tc", ns_uri, System.Xml.XmlConvert.ToString(CInt(Me.m_tc)))
        wrt.WriteAttributeString("tc_z", ns_uri, System.Xml.XmlConvert.ToString(Me.m_tc_z))
        wrt.WriteAttributeString("tc0_lx", ns_uri, System.Xml.XmlConvert.ToString(Me.m_tc0_lx))
        wrt.WriteAttributeString("tc0_ly", ns_uri, System.Xml.XmlConvert.ToString(Me.m_tc0_ly))
        wrt.WriteAttributeString("tc1_r", ns_uri, System.Xml.XmlConvert.ToString(Me.m_tc1_r))
        ' scrive la classe derivata
        c.ConvertiInXml(wrt, ns_uri)
        ' scrive i dati specifici di moddati
        MyClass.m_ncc.ConvertiInXml(wrt, ns_uri)
        ' Child elements go out in the order c, names, values, stratigraphy. Version 2.0 writes no
        ' separate load element, because the loaded area is in the attributes above.
        MyClass.m_fver.ConvertiInXml(wrt, ns_uri)
        MyClass.m_str.ConvertiInXml(wrt, ns_uri)
        ' chiusura tag
        wrt.WriteEndElement()
    End Sub
    '
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModDati.Campi)
        ' controllo del nodo corrente
        If Not (rdr.NodeType = System.Xml.XmlNodeType.Element AndAlso rdr.LocalName = "ModCedoEdoDati") Then Throw New ErrXmlConvNomeElementoException("ModCedoEdoDati", rdr.LocalName)
        ' ricerca dell'attributo 'versione'
        If Not (rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione") Then Throw New ErrXmlConvAttributoMancanteException("ModCedoEdoDati", "versione")
        ' versione must be the first attribute, or the previous line throws.
        Dim c_ver As String = rdr.Value
        ' Only "1.0" and "2.0" are accepted. Any other version throws before anything is assigned.
        If c_ver <> "1.0" And c_ver <> "2.0" Then Throw New ErrXmlConvVersioneException("ModCedoEdoDati", c_ver)
        ' lettura degli attributi propri
        If Not (rdr.MoveToNextAttribute AndAlso rdr.LocalName = "cal") Then Throw New ErrXmlConvAttributoMancanteException("ModCedoEdoDati", "cal")
        ' cal is present in both versions, right after versione.
        Me.m_cal = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), ModCedoEdo.ModMetodo)
        ' lettura degli attributi propri (da versione 2.0)
        If c_ver = "2.0" Then
            ' Only 2.0 carries the loaded area as attributes. For 1.0 these fields keep their
            ' current values until the load element below is read.
            If Not (rdr.MoveToNextAttribute AndAlso rdr.LocalName = "tc") Then Throw New ErrXmlConvAttributoMancanteException("ModCedoEdoDati", "tc")
            Me.m_tc = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), G2d.Forma)
            ' Any shape other than circular or rectangular is replaced by rectangular, so FonBase
            ' and FonAltezza never reach their fallback sizes for data read in 2.0 format.
            If MyClass.m_tc <> G2d.Forma.Circolare AndAlso MyClass.m_tc <> G2d.Forma.Rettangolare Then MyClass.m_tc = G2d.Forma.Rettangolare
            If Not (rdr.MoveToNextAttribute AndAlso rdr.LocalName = "tc_z") Then Throw New ErrXmlConvAttributoMancanteException("ModCedoEdoDati", "tc_z")
            Me.m_tc_z = System.Xml.XmlConvert.ToDouble(rdr.Value)
            If Not (rdr.MoveToNextAttribute AndAlso rdr.LocalName = "tc0_lx") Then Throw New ErrXmlConvAttributoMancanteException("ModCedoEdoDati", "tc0_lx")
            Me.m_tc0_lx = System.Xml.XmlConvert.ToDouble(rdr.Value)
            If Not (rdr.MoveToNextAttribute AndAlso rdr.LocalName = "tc0_ly") Then Throw New ErrXmlConvAttributoMancanteException("ModCedoEdoDati", "tc0_ly")
            Me.m_tc0_ly = System.Xml.XmlConvert.ToDouble(rdr.Value)
            If Not (rdr.MoveToNextAttribute AndAlso rdr.LocalName = "tc1_r") Then Throw New ErrXmlConvAttributoMancanteException("ModCedoEdoDati", "tc1_r")
            Me.m_tc1_r = System.Xml.XmlConvert.ToDouble(rdr.Value)
        End If
        ' Moves back from the attributes to the element, so the depth recorded next and the Read
        ' that follows refer to the element itself.
        rdr.MoveToElement()
        ' salta il nodo corrente se è vuoto
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' If Read does not go deeper, the element has no children. Names, values and stratigraphy
        ' then keep the values they already had.
        If rdr.Depth <= depth Then Exit Sub
        ' lettura della classe derivata
        Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element) : rdr.Read() : If rdr.Depth <= depth Then Exit Sub
        Loop
        ' Each skip loop passes non-element nodes until the next child element. It leaves the
        ' method if it climbs back to the element's depth, so missing trailing children also keep
        ' their current values.
        c.ConvertiDaXml(rdr, ns_uri)
        Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element) : rdr.Read() : If rdr.Depth <= depth Then Exit Sub
        Loop
        ' lettura dei dati specifici di moddati
        MyClass.m_ncc.ConvertiDaXml(rdr, ns_uri)
        Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element) : rdr.Read() : If rdr.Depth <= depth Then Exit Sub
        Loop
        MyClass.m_fver.ConvertiDaXml(rdr, ns_uri)
        ' Version 1.0 stores the loaded area as a rectangular load element between the values and
        ' the stratigraphy. Its level and sides are copied here.
        If c_ver = "1.0" Then
            Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element) : rdr.Read() : If rdr.Depth <= depth Then Exit Sub
            Loop
            Dim c0 As New GeoCaricoRettangolare
            c0.ConvertiDaXml(rdr, ns_uri)
            MyClass.m_tc = G2d.Forma.Rettangolare
            MyClass.m_tc_z = c0.Z0
            MyClass.m_tc0_lx = c0.LatoX
            MyClass.m_tc0_ly = c0.LatoY
            ' The radius becomes a quarter of the sum of the sides. For example, sides 1000 and
            ' 600 give 400, so switching to circular gives a diameter equal to the mean side.
            MyClass.m_tc1_r = 0.25 * (c0.LatoX + c0.LatoY)
        End If
        Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element) : rdr.Read() : If rdr.Depth <= depth Then Exit Sub
        Loop
        ' The stratigraphy is the last child. Afterwards, the water table's lower limit and
        ' HUltimo are overwritten with the values the constructor uses, whatever the file held.
        MyClass.m_str.ConvertiDaXml(rdr, ns_uri)
        ' aggiusta la falda
        m_str.Falda(0).z1 = -Single.MaxValue
        '
        m_str.HUltimo = Single.MaxValue
        ' The depth passed here is the one recorded at the element start, the same depth every
        ' early Exit Sub compares against.
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base comparison runs first. The type test below then makes sure the cast to
        ' ModCedoEdoDati succeeds.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is ModCedoEdoDati Then Return False
        Dim y As ModCedoEdoDati = obj
        ' Scalars are compared with <>, so a NaN field makes an object unequal to itself. The
        ' three reference members are compared with Object.Equals, which uses their own Equals.
        If Me.m_cal <> y.m_cal Then Return False
        If Me.m_tc <> y.m_tc Then Return False
        If Me.m_tc_z <> y.m_tc_z Then Return False
        If Me.m_tc0_lx <> y.m_tc0_lx Then Return False
        If Me.m_tc0_ly <> y.m_tc0_ly Then Return False
        If Me.m_tc1_r <> y.m_tc1_r Then Return False
        If Not Object.Equals(Me.m_ncc, y.m_ncc) Then Return False
        If Not Object.Equals(Me.m_fver, y.m_fver) Then Return False
        If Not Object.Equals(Me.m_str, y.m_str) Then Return False
        Return True
    End Function

End Class
