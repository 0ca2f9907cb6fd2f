''' <summary>
''' Checks a reinforced-soil block for external stability (base sliding, overturning, bearing
''' capacity) and internal stability for each reinforcement layer (sliding, pullout, tensile
''' rupture), storing each check as an action, a resistance and their ratio. The outer object holds
''' the serializable inputs: three DatiTerreno instances, a DatiRinforzo, a DatiOpera with its list
''' of compacted layers, plus q, ProfonditaCalcolo and PrecisioneDiCalcolo. EseguiVerifiche passes
''' them to a fresh DatiAnalisi, which builds DatiAltezze first, then DatiForze from those heights,
''' then DatiVerificheEsterne from the forces and DatiVerificheInterne from both. That order is
''' required because each stage reads arrays that the previous stage filled. Results are snapshots
''' that do not follow later input changes, and any exception during the run yields Nothing.
''' </summary>
<Serializable()>
Public NotInheritable Class GeoStabilitaTerraRinforzata

    ''' <summary>
    ''' Soil parameters, reused for the reinforced, retained and foundation soils. Fi is an angle in
    ''' degrees (FiRadianti converts it), Coe enters the cohesion terms, and Gd multiplies the
    ''' heights, areas and depths in every weight and earth-pressure formula of this file.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class DatiTerreno

        Sub New()
            ' Delegates to the four-argument constructor, so both construction paths set every
            ' field.
            Me.New(34.0, 0.0, 0.00186, 0.00215)

        End Sub

        Sub New(ByVal fi As Double, ByVal coe As Double, ByVal gd As Double, ByVal gt As Double)
            m_fi = fi
            m_coe = coe
            m_gd = gd
            m_gt = gt
        End Sub

        Public Property Fi() As Double
            Get
                Return m_fi
            End Get
            Set(ByVal value As Double)
                m_fi = value
            End Set
        End Property
        Public Property Coe() As Double
            Get
                Return m_coe
            End Get
            Set(ByVal value As Double)
                m_coe = value
            End Set
        End Property
        Public Property Gd() As Double
            Get
                Return m_gd
            End Get
            Set(ByVal value As Double)
                m_gd = value
            End Set
        End Property
        Public Property Gt() As Double
            Get
                Return m_gt
            End Get
            Set(ByVal value As Double)
                m_gt = value
            End Set
        End Property

#Region "Dati riservati"
        Private m_fi As Double
        Private m_coe As Double
        Private m_gd As Double
        Private m_gt As Double
#End Region

        ''' <summary>
        ''' Degrees to radians: 34 becomes 34·π/180 ≈ 0.5934. Every trigonometric use of a soil
        ''' angle in this file goes through here; only the bearing-capacity factor calls receive Fi
        ''' unconverted.
        ''' </summary>
        Friend Function FiRadianti() As Double
            Return Me.m_fi * Math.PI / 180.0
        End Function

    End Class

    ''' <summary>
    ''' Reinforcement parameters: Rt times the calculation depth is each layer's tensile resistance,
    ''' Cds scales the internal sliding resistance and Cpo scales the pullout resistance.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class DatiRinforzo

        Sub New()
            Me.New(40.0, 0.7, 0.7)
        End Sub

        Sub New(ByVal rt As Double, ByVal cds As Double, ByVal cpo As Double)
            Me.m_rt = rt
            Me.m_cds = cds
            Me.m_cpo = cpo
        End Sub

        Public Property Rt() As Double
            Get
                Return Me.m_rt
            End Get
            Set(ByVal value As Double)
                Me.m_rt = value
            End Set
        End Property
        Public Property Cds() As Double
            Get
                Return Me.m_cds
            End Get
            Set(ByVal value As Double)
                Me.m_cds = value
            End Set
        End Property

        Public Property Cpo() As Double
            Get
                Return Me.m_cpo
            End Get
            Set(ByVal value As Double)
                Me.m_cpo = value
            End Set
        End Property

#Region "Dati riservati"
        Private m_rt As Double
        Private m_cds As Double
        Private m_cpo As Double
#End Region

    End Class

    ''' <summary>
    ''' One compacted layer. H is the rise from this layer's reinforcement level to the next one up,
    ''' and for the top layer it is part of the total height Hv.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class DatiStratoCompattato

        Sub New()
            Me.New(60.0)
        End Sub

        Sub New(ByVal h As Double)
            Me.m_h = h
        End Sub

        Public Property H() As Double
            Get
                Return Me.m_h
            End Get
            Set(ByVal value As Double)
                Me.m_h = value
            End Set
        End Property

#Region "Dati riservati"
        Private m_h As Double
#End Region

    End Class

    ''' <summary>
    ''' Geometry: layers stacked from the base upward, with H0 below the first and Hn above the
    ''' last. L is the horizontal extent used in every weight and lever arm, and Ir is the fill
    ''' slope in degrees.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class DatiOpera

        Sub New()
            ' Starts with an empty layer list, so CalcolaHv, CalcolaHm and every per-layer result
            ' stay zero or empty until layers are added.
            Me.New(New List(Of DatiStratoCompattato), 0.0, 0.0, 200.0, 0.0, 0.0)
        End Sub

        ''' <summary>
        ''' The list is stored as given, not copied, so the caller and this object share it; a
        ''' Nothing list makes every layer member throw.
        ''' </summary>
        Sub New(ByVal ds As List(Of DatiStratoCompattato), ByVal h0 As Double, ByVal hn As Double, ByVal l As Double, ByVal ip As Double, ByVal ir As Double)
            m_ds = ds
            m_h0 = h0
            m_hn = hn
            m_l = l
            m_ip = ip
            m_ir = ir
        End Sub

        ''' <summary>
        ''' Zero-based default property; an index outside 0..NumeroStrati-1 throws
        ''' ArgumentOutOfRangeException from the list.
        ''' </summary>
        Default Public Property Strato(ByVal ind As Integer) As DatiStratoCompattato
            Get
                Return Me.m_ds(ind)
            End Get
            Set(ByVal value As DatiStratoCompattato)
                Me.m_ds(ind) = value
            End Set
        End Property
        ''' <summary>
        ''' This count sets the length of every per-layer array that the result classes build.
        ''' </summary>
        Public ReadOnly Property NumeroStrati() As Integer
            Get
                Return Me.m_ds.Count
            End Get
        End Property

        Public Property H0() As Double
            Get
                Return Me.m_h0
            End Get
            Set(ByVal value As Double)
                Me.m_h0 = value
            End Set
        End Property

        Public Property Hn() As Double
            Get
                Return Me.m_hn
            End Get
            Set(ByVal value As Double)
                Me.m_hn = value
            End Set
        End Property

        Public Property L() As Double
            Get
                Return Me.m_l
            End Get
            Set(ByVal value As Double)
                Me.m_l = value
            End Set
        End Property

        Public Property Ip() As Double
            Get
                Return Me.m_ip
            End Get
            Set(ByVal value As Double)
                Me.m_ip = value
            End Set
        End Property

        Public Property Ir() As Double
            Get
                Return Me.m_ir
            End Get
            Set(ByVal value As Double)
                Me.m_ir = value
            End Set
        End Property

        ''' <summary>
        ''' Appends a default layer on top, because index order is base-to-top in every height sum.
        ''' </summary>
        Public Sub AggiungiStrato()
            Me.AggiungiStrato(New DatiStratoCompattato)

        End Sub
        ''' <summary>
        ''' The instance itself is stored, so later edits to it change the geometry.
        ''' </summary>
        Public Sub AggiungiStrato(ByVal ds As DatiStratoCompattato)
            Me.m_ds.Add(ds)
        End Sub
        ''' <summary>
        ''' Inserts a default layer before index ind; ind equal to NumeroStrati appends, and larger
        ''' values throw.
        ''' </summary>
        Public Sub InserisciStrato(ByVal ind As Integer)
            Me.m_ds.Insert(ind, New DatiStratoCompattato)
        End Sub
        ''' <summary>
        ''' Removes the topmost layer; on an empty list Count-1 is -1 and RemoveAt throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Public Sub RimuoviStrato()
            Me.m_ds.RemoveAt(Me.m_ds.Count - 1)
        End Sub
        ''' <summary>
        ''' Removes layer ind; the layers above it shift down one index, which lowers their Hr.
        ''' </summary>
        Public Sub EliminaStrato(ByVal ind As Integer)
            Me.m_ds.RemoveAt(ind)
        End Sub
        ''' <summary>
        ''' After clearing, CalcolaHv and CalcolaHm return 0 and every per-layer result is empty.
        ''' </summary>
        Public Sub SvuotaStrati()
            Me.m_ds.Clear()
        End Sub

        ''' <summary>
        ''' Total height is H0 plus all layer thicknesses plus Hn: H0=0, layers 60, 60 and 60, Hn=0
        ''' gives 180. With no layers it returns 0 even when H0 or Hn are set.
        ''' </summary>
        Public Function CalcolaHv() As Double
            If Me.m_ds.Count <= 0 Then Return 0

            Dim hv As Double = Me.m_h0
            For i As Integer = 0 To Me.m_ds.Count - 1
                hv += Me.m_ds(i).H
            Next
            hv += Me.m_hn
            Return hv
        End Function
        ''' <summary>
        ''' Adds the rise of the sloped fill across L to Hv: with Hv=120, L=200 and Ir=10°, tan is
        ''' about 0.1763 and the result is about 155.3. The retained-soil thrust uses this taller
        ''' height, while the reinforced-soil thrust and the weights use Hv.
        ''' </summary>
        Public Function CalcolaHm() As Double
            If Me.m_ds.Count <= 0 Then Return 0

            Dim hm As Double = CalcolaHv()
            hm += Me.m_l * Math.Tan(Me.IrRadianti)

            Return hm
        End Function

#Region "Dati riservati"
        Private m_ds As List(Of DatiStratoCompattato)
        Private m_h0 As Double
        Private m_hn As Double
        Private m_l As Double
        Private m_ip As Double
        Private m_ir As Double
#End Region

        Friend Function IpRadianti() As Double
            Return Me.m_ip * Math.PI / 180.0
        End Function
        ''' <summary>
        ''' Ir in radians; feeds CalcolaHm, the fill triangle Wb, both thrust coefficients and the
        ''' slope term of the pullout overburden.
        ''' </summary>
        Friend Function IrRadianti() As Double
            Return Me.m_ir * Math.PI / 180.0
        End Function

    End Class

    ''' <summary>
    ''' Per-layer heights and lengths derived from DatiOpera. Hr(i) is the height of layer i's
    ''' reinforcement, Hi0/Hi1 bound the band of height assigned to it, and La/Le split L into the
    ''' part inside the inclined active wedge and the rest. Until Calcola runs, the arrays are empty
    ''' and every indexer throws.
    ''' </summary>
    Public NotInheritable Class DatiAltezze

        Friend Sub New()
            Me.m_hr = New Double() {}
            Me.m_hi = New Double() {}
            Me.m_la = New Double() {}
            Me.m_le = New Double() {}
        End Sub
        ''' <summary>
        ''' Calcola's Boolean result is discarded here, so a layerless geometry simply leaves every
        ''' array empty.
        ''' </summary>
        Friend Sub New(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno)
            Me.New()
            Me.Calcola(dop, ter_r)

        End Sub

        ''' <summary>
        ''' Default property, so da(i) returns Hr(i), as CalcolaSfilamenti uses it.
        ''' </summary>
        Default Public ReadOnly Property Hr(ByVal ir As Integer) As Double
            Get
                Return Me.m_hr(ir)
            End Get
        End Property
        Public ReadOnly Property Hi0(ByVal ir As Integer) As Double
            Get
                Return Me.m_hi(ir)
            End Get
        End Property
        ''' <summary>
        ''' m_hi has one entry more than there are layers, so Hi1 of the last layer reads its final
        ''' entry, which equals CalcolaHv.
        ''' </summary>
        Public ReadOnly Property Hi1(ByVal ir As Integer) As Double
            Get
                Return Me.m_hi(ir + 1)
            End Get
        End Property
        Public ReadOnly Property La(ByVal ir As Integer) As Double
            Get
                Return Me.m_la(ir)
            End Get
        End Property
        Public ReadOnly Property Le(ByVal ir As Integer) As Double
            Get
                Return Me.m_le(ir)
            End Get
        End Property

        ''' <summary>
        ''' Fills all four arrays from the layer stack. Example: H0=0, layers 60, 60 and 60, Hn=0
        ''' gives Hr = 0, 60, 120 and Hi = 0, 30, 90, 180, so the three bands are 0–30, 30–90 and
        ''' 90–180.
        ''' </summary>
        Friend Function Calcola(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno) As Boolean

            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then
                ' With no layers every array is reset to empty and False is returned, so values
                ' from an earlier geometry never survive.
                Me.m_hr = New Double() {}
                Me.m_hi = New Double() {}
                Me.m_la = New Double() {}
                Me.m_le = New Double() {}
                Return False
            End If

            'hr e hi
            If dop.NumeroStrati = 1 Then
                'Un solo strato compattato
                ReDim Me.m_hr(0)
                ' With a single layer, the reinforcement sits at H0 and its band spans the whole
                ' height from 0 to Hv, since there is no neighbour to split at.
                Me.m_hr(0) = dop.H0
                ReDim Me.m_hi(1)
                Me.m_hi(0) = 0
                Me.m_hi(1) = dop.H0 + dop.Strato(0).H + dop.Hn
            Else
                '2 o più Strati compattati
                ReDim Me.m_hr(dop.NumeroStrati - 1)
                Me.m_hr(0) = dop.H0
                For i As Integer = 1 To dop.NumeroStrati - 1
                    ' Each level sits one thickness above the previous one: Hr(i) = H0 + the sum
                    ' of H for layers 0..i-1.
                    Me.m_hr(i) = Me.m_hr(i - 1) + dop.Strato(i - 1).H
                Next

                ReDim Me.m_hi(dop.NumeroStrati)
                Me.m_hi(0) = 0.0
                ' Interior band limits are midpoints between consecutive reinforcement levels:
                ' Hi(i) = Hr(i-1) + half of layer i-1's thickness.
                Me.m_hi(1) = dop.H0 + 0.5 * dop.Strato(0).H
                ' With exactly two layers this loop does not run, and the top limit below follows
                ' from Hi(1) alone.
                For i As Integer = 1 To dop.NumeroStrati - 2
                    Me.m_hi(i + 1) = Me.m_hi(i) + 0.5 * (dop.Strato(i - 1).H + dop.Strato(i).H)
                Next
                ' Closes the last band at the top: half of layer n-2 reaches Hr(n-1), then the top
                ' layer and Hn are added, totalling H0 + every H + Hn, i.e. Hv.
                Me.m_hi(dop.NumeroStrati) = Me.m_hi(dop.NumeroStrati - 1) + 0.5 * dop.Strato(dop.NumeroStrati - 2).H + dop.Strato(dop.NumeroStrati - 1).H + dop.Hn
            End If


            'la e le 
            ReDim Me.m_la(dop.NumeroStrati - 1)
            ReDim Me.m_le(dop.NumeroStrati - 1)

            ' tan(45° - Fi/2) is the horizontal offset of the active wedge boundary per unit
            ' height: Fi=34 gives tan 28° ≈ 0.5317.
            Dim tgdr As Double = Math.Tan(Math.PI / 4.0 - 0.5 * ter_r.FiRadianti)
            For i As Integer = 0 To dop.NumeroStrati - 1
                ' La grows with height and is capped at L, and Le is the remainder clamped at
                ' zero, so La+Le equals L in every case. With the example heights and L=200, La =
                ' 0, 31.9, 63.8 and Le = 200, 168.1, 136.2.
                Me.m_la(i) = Math.Min(Me.m_hr(i) * tgdr, dop.L)
                Me.m_le(i) = Math.Max(dop.L - Me.m_la(i), 0.0)
            Next

            Return True
        End Function

#Region "Dati riservati"
        Private m_hr As Double()
        Private m_hi As Double()
        Private m_la As Double()
        Private m_le As Double()
#End Region

    End Class

    ''' <summary>
    ''' Forces and moments per unit of calculation depth, each scaled by prof: base weight, weight
    ''' above each reinforcement level, overturning and stabilising moments, base eccentricity,
    ''' thrust at the base and at each level, and the tensile load per reinforcement. It needs a
    ''' DatiAltezze computed from the same DatiOpera, because per-layer indexing into it runs to
    ''' NumeroStrati-1.
    ''' </summary>
    Public NotInheritable Class DatiForze

        Friend Sub New()
            Me.m_wt = 0.0
            ' ReDim with upper bound -1 gives zero-length arrays, so the indexers throw until
            ' Calcola has run.
            ReDim Me.m_whi(-1)
            Me.m_mpr = 0.0
            Me.m_mps = 0.0
            Me.m_eb = 0.0
            Me.m_ftbh = 0.0
            ReDim Me.m_ftbhi(-1)
            ReDim Me.m_fg(-1)
        End Sub
        Friend Sub New(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno, ByVal ter_s As DatiTerreno, ByVal q As Double, ByVal da As DatiAltezze, ByVal prof As Double, ByVal prec As Double)
            Me.New()
            Calcola(dop, ter_r, ter_s, q, da, prof, prec)
        End Sub

        Public ReadOnly Property Wt() As Double
            Get
                Return Me.m_wt
            End Get
        End Property
        Default Public ReadOnly Property Whi(ByVal ir As Integer) As Double
            Get
                Return Me.m_whi(ir)
            End Get
        End Property
        Public ReadOnly Property Mrib() As Double
            Get
                Return Me.m_mpr
            End Get
        End Property
        Public ReadOnly Property Mstab() As Double
            Get
                Return Me.m_mps
            End Get
        End Property
        Public ReadOnly Property Eb() As Double
            Get
                Return Me.m_eb
            End Get
        End Property
        Public ReadOnly Property Ftbh() As Double
            Get
                Return Me.m_ftbh
            End Get
        End Property
        Public ReadOnly Property Ftbhi(ByVal ir As Integer) As Double
            Get
                Return Me.m_ftbhi(ir)
            End Get
        End Property
        Public ReadOnly Property Fg(ByVal ir As Integer) As Double
            Get
                Return Me.m_fg(ir)
            End Get
        End Property

        ''' <summary>
        ''' The results are computed independently of one another; the only shared input is da,
        ''' whose Hr values set the levels for the weight and thrust arrays and whose Hi bands set
        ''' the reinforcement loads. It always returns True, and layerless input yields zeros and
        ''' empty arrays.
        ''' </summary>
        Friend Function Calcola(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno, ByVal ter_s As DatiTerreno, ByVal q As Double, ByVal da As DatiAltezze, ByVal prof As Double, ByVal prec As Double) As Boolean

            Me.m_wt = CalcolaPesoTotaleBase(dop, ter_r, q, prof)

            '------------------------
            Me.m_whi = CalcolaPesoTotaleHi(dop, ter_r, q, da, prof)

            '------------------------
            Me.m_mpr = CalcolaMomentoRibaltantePiede(dop, ter_s, q, prof)

            '------------------------
            Me.m_mps = CalcolaMomentoStabilizzantePiede(dop, ter_r, q, prof)

            '------------------------
            Me.m_eb = CalcolaEccentricitaBase(dop, ter_r, ter_s, q, prec)

            '------------------------
            Me.m_ftbh = CalcolaSpintaFbh(0.0, dop, ter_s, q, prof)

            '------------------------
            ReDim Me.m_ftbhi(dop.NumeroStrati - 1)
            ' The same thrust as Ftbh but taken only from Hr(i) upward, giving the horizontal load
            ' above each reinforcement level.
            For i As Integer = 0 To dop.NumeroStrati - 1
                Me.m_ftbhi(i) = CalcolaSpintaFbh(da.Hr(i), dop, ter_s, q, prof)
            Next

            '------------------------
            Me.m_fg = CalcolaTrazioneRinforzi(dop, ter_r, q, da, prof)

            Return True
        End Function

#Region "Dati riservati"
        Private m_wt As Double
        Private m_whi As Double()
        Private m_mpr As Double
        Private m_mps As Double
        Private m_eb As Double
        Private m_ftbh As Double
        Private m_ftbhi As Double()
        Private m_fg As Double()
#End Region

        ''' <summary>
        ''' Base weight: the rectangular block Wr over the full Hv, the fill triangle Wb and the
        ''' surcharge Wq, summed per unit depth and then scaled by prof.
        ''' </summary>
        Private Function CalcolaPesoTotaleBase(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno, ByVal q As Double, ByVal prof As Double) As Double
            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then Return 0

            Dim wr As Double = Me.CalcolaPesoWr(0.0, dop, ter_r)
            Dim wb As Double = Me.CalcolaPesoWb(dop, ter_r)
            Dim wq As Double = Me.CalcolaPesoWq(dop, q)

            Return (wr + wb + wq) * prof
        End Function
        ''' <summary>
        ''' The same sum as the base weight, but Wr counts only the block above Hr(i). Wb and Wq do
        ''' not depend on the level, so they are computed once outside the loop.
        ''' </summary>
        Private Function CalcolaPesoTotaleHi(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno, ByVal q As Double, ByVal da As DatiAltezze, ByVal prof As Double) As Double()

            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then Return New Double() {}

            Dim whi((dop.NumeroStrati - 1)) As Double

            Dim wb As Double = Me.CalcolaPesoWb(dop, ter_r)
            Dim wq As Double = Me.CalcolaPesoWq(dop, q)
            For i As Integer = 0 To dop.NumeroStrati - 1
                Dim wr As Double = Me.CalcolaPesoWr(da.Hr(i), dop, ter_r)
                whi(i) = (wr + wb + wq) * prof
            Next

            Return whi
        End Function

        ''' <summary>
        ''' Rectangle L × (Hv - hb) times Gd; hb at or above Hv gives zero, never a negative weight.
        ''' Example: L=200, Hv=120, hb=60, Gd=0.00186 gives 200·60·0.00186 = 22.32.
        ''' </summary>
        Private Function CalcolaPesoWr(ByVal hb As Double, ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno) As Double
            Dim hv As Double = dop.CalcolaHv()
            Dim wr As Double = dop.L * Math.Max(hv - hb, 0.0) * ter_r.Gd

            Return wr
        End Function
        ''' <summary>
        ''' Triangle of fill on top: half of L times its rise L·tan(Ir), times Gd. Ir = 0 makes it
        ''' zero.
        ''' </summary>
        Private Function CalcolaPesoWb(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno) As Double
            Dim wb As Double = 0.5 * ter_r.Gd * dop.L * dop.L * Math.Tan(dop.IrRadianti)
            Return wb
        End Function
        ''' <summary>
        ''' Surcharge q spread over the width L.
        ''' </summary>
        Private Function CalcolaPesoWq(ByVal dop As DatiOpera, ByVal q As Double) As Double
            Dim wq As Double = q * dop.L
            Return wq
        End Function

        ''' <summary>
        ''' Lever arms: Wr and Wq act at L/2 and the triangle Wb at 2L/3, hence the factors 0.5, 0.5
        ''' and 2/3 before the common L.
        ''' </summary>
        Private Function CalcolaMomentoStabilizzantePiede(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno, ByVal q As Double, ByVal prof As Double) As Double
            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then Return 0

            Dim wr As Double = Me.CalcolaPesoWr(0.0, dop, ter_r)
            Dim wb As Double = Me.CalcolaPesoWb(dop, ter_r)
            Dim wq As Double = Me.CalcolaPesoWq(dop, q)

            Dim ms As Double = 0.5 * wr + 0.5 * wq + (2.0 * wb / 3.0)
            ms *= dop.L
            ms *= prof

            Return ms
        End Function
        ''' <summary>
        ''' Retained-soil thrust over the full height Hm, times the height of its resultant, times
        ''' prof. The ByRef kab receives that resultant height from CalcolaSpintaFtbh, and a thrust
        ''' at or below zero gives a moment of 0.
        ''' </summary>
        Private Function CalcolaMomentoRibaltantePiede(ByVal dop As DatiOpera, ByVal ter_s As DatiTerreno, ByVal q As Double, ByVal prof As Double) As Double
            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then Return 0

            'Calcolo derKah e Cah
            Dim kah As Double = 0.0
            Dim cah As Double = 0.0
            CalcolaKabh(dop, ter_s, kah, cah)

            'Calcolo Hm
            Dim hm As Double = dop.CalcolaHm()

            'Calcolo spinta ftbh
            Dim ftbh As Double = 0.0, kab As Double = 0.0
            CalcolaSpintaFtbh(0.0, hm, kah, cah, ter_s, q, ftbh, kab)
            If ftbh <= 0.0 Then Return 0

            'Calcolo momento M ribaltante in pt
            Dim mps As Double = ftbh * kab
            mps *= prof

            Return mps
        End Function

        ''' <summary>
        ''' Horizontal active coefficient for fill slope Ir against the retained soil's angle. Ir =
        ''' 0 reduces Ka to (1-sin Fi)/(1+sin Fi): Fi=34 gives about 0.2827. If Ir exceeds Fi, the
        ''' square root's argument is negative, Math.Sqrt returns NaN, and NaN flows into every
        ''' dependent result. Cah is zero or negative and lowers the pressure.
        ''' </summary>
        Private Sub CalcolaKabh(ByVal dop As DatiOpera, ByVal ter_s As DatiTerreno, ByRef kah As Double, ByRef cah As Double)
            'Fattori di spinta
            Dim cbe As Double = Math.Cos(dop.IrRadianti)
            Dim cfi As Double = Math.Cos(ter_s.FiRadianti)
            Dim d As Double = Math.Sqrt(cbe * cbe - cfi * cfi)
            Dim ka As Double = cbe * (cbe - d) / (cbe + d)
            kah = ka * cbe
            cah = -2.0 * ter_s.Coe * Math.Sqrt(kah)
        End Sub

        ''' <summary>
        ''' Retained-soil thrust from hb up to the top of Hm, scaled by prof; a non-positive thrust
        ''' is returned as 0. It is used for the base (hb=0) and for each reinforcement level.
        ''' </summary>
        Private Function CalcolaSpintaFbh(ByVal hb As Double, ByVal dop As DatiOpera, ByVal ter_s As DatiTerreno, ByVal q As Double, ByVal prof As Double) As Double
            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then Return 0

            'Calcolo derKah e Cah
            Dim kah As Double = 0.0
            Dim cah As Double = 0.0
            CalcolaKabh(dop, ter_s, kah, cah)

            'Calcolo Hm
            Dim hm As Double = dop.CalcolaHm()

            'Calcolo spinta ftbh
            Dim ftbh As Double = 0.0, kab As Double = 0.0
            CalcolaSpintaFtbh(hb, hm, kah, cah, ter_s, q, ftbh, kab)
            If ftbh <= 0.0 Then Return 0
            ftbh *= prof
            Return ftbh
        End Function
        ''' <summary>
        ''' Integrates the active pressure (q + Gd·z)·Kah + Cah, with z the depth below the top of
        ''' Hm, from height hb up to the top. It outputs the resultant per unit depth and its height
        ''' hf above the base, and both stay 0 when hb lies above Hm or above the level where the
        ''' pressure vanishes.
        ''' </summary>
        Private Sub CalcolaSpintaFtbh(ByVal hb As Double, ByVal hm As Double, ByVal kah As Double, ByVal cah As Double, ByVal ter_s As DatiTerreno, ByVal q As Double, ByRef ftbh As Double, ByRef hf As Double)

            ftbh = 0.0 : hf = 0.0

            'Verifica parametri
            If hb > hm Then Return

            'Caloco la profondità a cui va a zero la spinta attiva
            Dim zc As Double = -(cah / kah + q) / ter_s.Gd
            ' zc is the depth at which the pressure reaches zero, and h_sp is that point as a
            ' height above the base. With no cohesion and q=0, zc is 0 and h_sp equals Hm; a
            ' positive q makes zc negative and puts h_sp above Hm.
            Dim h_sp As Double = hm - zc

            'Se non ho spinte
            If hb >= h_sp Then Return

            ' When zc >= 0, only the triangle between hb and h_sp counts, and its resultant sits a
            ' third of the way up from hb. Example: q=0, Cah=0, Kah=0.2827, Gd=0.00186, Hm=300,
            ' hb=0 gives a pressure at hb of 0.1577, a thrust of 23.66 and hf=100.
            If hm >= h_sp Then
                'Terraneo zona sopra scavo e zona sotto di spinta nulla

                Dim dh0 As Double = h_sp - hb
                Dim sah As Double = (q + ter_s.Gd * (hm - hb)) * kah + cah
                ftbh = 0.5 * sah * dh0

                hf = hb + dh0 / 3.0

            Else

                'Terreno sola zona sopra scavo
                Dim dh1 As Double = hm - hb 'Spessore terreno sopra  scavo
                ' When zc < 0, the pressure is positive over the whole height: a trapezoid running
                ' from sa0 at the top to sa1 at hb, whose area is the thrust.
                Dim sa0 As Double = q * kah + cah
                Dim sa1 As Double = (q + ter_s.Gd * dh1) * kah + cah
                ftbh = 0.5 * (sa0 + sa1) * dh1

                ' The offset that G2d.CentroideTrapezioX returns for this height and the two end
                ' pressures is added to hb to place the resultant.
                hf = hb + G2d.CentroideTrapezioX(dh1, sa1, sa0)

            End If
        End Sub

        ''' <summary>
        ''' The same coefficient as CalcolaKabh, but for the reinforced soil and with no cohesion
        ''' term.
        ''' </summary>
        Private Function CalcolaKarh(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno) As Double
            'Fattori di spinta
            Dim cbe As Double = Math.Cos(dop.IrRadianti)
            Dim cfi As Double = Math.Cos(ter_r.FiRadianti)
            Dim d As Double = Math.Sqrt(cbe * cbe - cfi * cfi)
            Dim ka As Double = cbe * (cbe - d) / (cbe + d)
            Dim karh As Double = ka * cbe
            Return karh
        End Function
        ''' <summary>
        ''' Cohesionless thrust in the reinforced soil from hb up to Hv (not Hm): (Gd·d/2 +
        ''' q)·d·Kar·prof, with d = Hv - hb clamped at zero. It is 0 at the top, and with
        ''' non-negative Gd, q and Kar it shrinks as hb rises.
        ''' </summary>
        Private Function CalcolaSpintaFrh(ByVal hb As Double, ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno, ByVal q As Double, ByVal prof As Double) As Double
            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then Return 0

            Dim kar As Double = Me.CalcolaKarh(dop, ter_r)
            Dim hv As Double = dop.CalcolaHv()
            Dim dhv As Double = Math.Max(hv - hb, 0.0)
            Dim frh As Double = (0.5 * ter_r.Gd * dhv + q) * dhv * kar
            frh *= prof
            Return frh
        End Function
        ''' <summary>
        ''' Tensile load per reinforcement is the reinforced-soil thrust acting on its band: the
        ''' thrust from Hi0 up minus the thrust from Hi1 up. With bands 0–30, 30–90 and 90–180, each
        ''' layer carries the thrust between its two limits, and a negative difference is clamped to
        ''' 0.
        ''' </summary>
        Private Function CalcolaTrazioneRinforzi(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno, ByVal q As Double, ByVal da As DatiAltezze, ByVal prof As Double) As Double()
            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then Return New Double() {}

            Dim pi((dop.NumeroStrati - 1)) As Double
            Dim hi0 As Double, hi1 As Double

            For i As Integer = 0 To dop.NumeroStrati - 1
                hi0 = CalcolaSpintaFrh(da.Hi0(i), dop, ter_r, q, prof)
                hi1 = CalcolaSpintaFrh(da.Hi1(i), dop, ter_r, q, prof)
                pi(i) = Math.Max(hi0 - hi1, 0.0)
            Next

            Return pi
        End Function

        ''' <summary>
        ''' Base eccentricity: the net moment ftbh·hf - Wb·L/6 divided by the total vertical load,
        ''' both taken per unit depth so prof cancels. The triangle's centroid at 2L/3 lies L/6 from
        ''' mid-width, while Wr and Wq act at mid-width and add no moment.
        ''' </summary>
        Private Function CalcolaEccentricitaBase(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno, ByVal ter_s As DatiTerreno, ByVal q As Double, ByVal prec As Double) As Double
            'Verifica parametri
            If dop.NumeroStrati <= 0 Then Return 0

            'Calcolo derKah e Cah
            Dim kah As Double = 0.0
            Dim cah As Double = 0.0
            CalcolaKabh(dop, ter_s, kah, cah)

            'Calcolo Hm , ftbh, hf
            Dim hm As Double = dop.CalcolaHm()
            Dim ftbh As Double = 0.0, hf As Double = 0.0
            CalcolaSpintaFtbh(0.0, hm, kah, cah, ter_s, q, ftbh, hf)

            'Calcolo peso di Wr,e Wb, Wq
            Dim wr As Double = CalcolaPesoWr(0.0, dop, ter_r)
            Dim wb As Double = CalcolaPesoWb(dop, ter_r)
            Dim wq As Double = CalcolaPesoWq(dop, q)

            'Calcolo dei momenti (ftbh)*hf - Wb*(L/6)
            Dim mm As Double = ftbh * hf - wb * (dop.L / 6.0)

            Dim wtot As Double = wr + wb + wq
            ' A total load within prec of zero returns 0 instead of dividing.
            If Math.Abs(wtot) <= prec Then Return 0.0

            Dim e As Double = mm / wtot
            Return e
        End Function
    End Class

    ''' <summary>
    ''' External checks read from a finished DatiForze: each one pairs an action with a resistance
    ''' and stores their ratio as the safety factor. A divisor within prec of zero stores a factor
    ''' of 0, so 0 can also mean the action was negligible.
    ''' </summary>
    Public NotInheritable Class DatiVerificheEsterne

        Friend Sub New()
            Me.m_sb_ftbh = 0.0
            Me.m_sb_rs = 0.0
            Me.m_sb_fs = 0.0
            Me.m_rp_mr = 0.0
            Me.m_rp_ms = 0.0
            Me.m_rp_fs = 0.0
            Me.m_cb_e = 0.0
            Me.m_cb_l6 = 0.0
            Me.m_cp_qe = 0.0
            Me.m_cp_qr = 0.0
            Me.m_cp_fs = 0.0
        End Sub
        Friend Sub New(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno, ByVal ter_f As DatiTerreno, ByVal df As DatiForze, ByVal prof As Double, ByVal prec As Double)
            Me.New()
            Calcola(dop, ter_r, ter_f, df, prof, prec)
        End Sub

        ''' <summary>
        ''' Spinta di scorrimento alla base-Ed [kN]
        ''' </summary>
        Public ReadOnly Property ScorrimentoBaseEd() As Double
            Get
                Return Me.m_sb_ftbh
            End Get
        End Property
        ''' <summary>
        ''' Resistenza a scorrimento alle base-Rd [kN]
        ''' </summary>
        Public ReadOnly Property ScorrimentoBaseRd() As Double
            Get
                Return Me.m_sb_rs
            End Get
        End Property
        ''' <summary>
        ''' Fattore di sicurezza scorrimento alla base
        ''' </summary>
        Public ReadOnly Property ScorrimentoBaseFs() As Double
            Get
                Return Me.m_sb_fs
            End Get
        End Property

        ''' <summary>
        ''' Momento Mrd-ribaltante [kN*m]
        ''' </summary>
        Public ReadOnly Property RibaltamentoMrd() As Double
            Get
                Return Me.m_rp_mr
            End Get
        End Property
        ''' <summary>
        ''' Momento Msd-stbilizzante [kN*m]
        ''' </summary>
        Public ReadOnly Property RibaltamentoMsd() As Double
            Get
                Return Me.m_rp_ms
            End Get
        End Property

        ''' <summary>
        ''' Fattore di sicurezza al ribaltamento
        ''' </summary>
        Public ReadOnly Property RibaltamentoFs() As Double
            Get
                Return Me.m_rp_fs
            End Get
        End Property

        ''' <summary>
        ''' Eccentricità base [m]
        ''' </summary>
        Public ReadOnly Property Eccentricita() As Double
            Get
                Return Me.m_cb_e
            End Get
        End Property

        ''' <summary>
        ''' Eccentricità max=Base/6
        ''' </summary>
        Public ReadOnly Property EccentricitaMax() As Double
            Get
                Return Me.m_cb_l6
            End Get
        End Property

        ''' <summary>
        ''' Capacità portante di progetto [kN/m^2]
        ''' </summary>
        Public ReadOnly Property CapPortQed() As Double
            Get
                Return Me.m_cp_qe
            End Get
        End Property

        ''' <summary>
        ''' Capacità portante resistente [kN/m^2]
        ''' </summary>
        Public ReadOnly Property CapPortQrd() As Double
            Get
                Return Me.m_cp_qr
            End Get
        End Property

        ''' <summary>
        ''' Fattore di sicurezza al carico limite
        ''' </summary>
        Public ReadOnly Property CapPortFs() As Double
            Get
                Return Me.m_cp_fs
            End Get
        End Property

        Friend Function Calcola(ByVal dop As DatiOpera, ByVal ter_r As DatiTerreno, ByVal ter_f As DatiTerreno, ByVal df As DatiForze, ByVal prof As Double, ByVal prec As Double) As Boolean

            ' The three checks share no state and may run in any order; Calcola always returns
            ' True.
            Me.CalcolaScorrimentoBase(ter_r, ter_f, df, prec)

            Me.CalcolaRibaltamento(df, prec)

            Me.CalcolaCapPort(dop, ter_f, df, prof, prec)

            Return True
        End Function

#Region "Dati riservati"
        Private m_sb_ftbh As Double
        Private m_sb_rs As Double
        Private m_sb_fs As Double

        Private m_rp_mr As Double
        Private m_rp_ms As Double
        Private m_rp_fs As Double

        Private m_cb_e As Double
        Private m_cb_l6 As Double

        Private m_cp_qe As Double
        Private m_cp_qr As Double
        Private m_cp_fs As Double
#End Region


        ''' <summary>
        ''' Base friction uses the weaker angle of the reinforced and foundation soils: 34° and 30°
        ''' give tan 30° ≈ 0.577 times Wt.
        ''' </summary>
        Private Sub CalcolaScorrimentoBase(ByVal ter_r As DatiTerreno, ByVal ter_f As DatiTerreno, ByVal df As DatiForze, ByVal prec As Double)

            Dim fimin As Double = Math.Min(ter_r.FiRadianti, ter_f.FiRadianti)
            Me.m_sb_ftbh = df.Ftbh
            Me.m_sb_rs = df.Wt * Math.Tan(fimin)

            If Math.Abs(Me.m_sb_ftbh) <= prec Then
                Me.m_sb_fs = 0.0
            Else
                Me.m_sb_fs = Me.m_sb_rs / Me.m_sb_ftbh
            End If

        End Sub

        ''' <summary>
        ''' Takes the moments from DatiForze; the factor is the stabilising moment over the
        ''' overturning moment.
        ''' </summary>
        Private Sub CalcolaRibaltamento(ByVal df As DatiForze, ByVal prec As Double)

            Me.m_rp_mr = df.Mrib
            Me.m_rp_ms = df.Mstab

            If Math.Abs(Me.m_rp_mr) <= prec Then
                Me.m_rp_fs = 0.0
            Else
                Me.m_rp_fs = Me.m_rp_ms / Me.m_rp_mr
            End If

        End Sub

        ''' <summary>
        ''' Effective width is ba = L - 2e: L=200 and e=10 give 180. When the eccentricity uses up
        ''' the whole width, the acting pressure becomes +infinity and both the resistance and the
        ''' factor become 0.
        ''' </summary>
        Private Sub CalcolaCapPort(ByVal dop As DatiOpera, ByVal ter_f As DatiTerreno, ByVal df As DatiForze, ByVal prof As Double, ByVal prec As Double)

            Me.m_cb_e = df.Eb
            ' Stored so callers can compare it with Eccentricita; nothing here compares the two.
            Me.m_cb_l6 = dop.L / 6.0

            Dim ba As Double = Math.Max(dop.L - 2.0 * Me.m_cb_e, 0.0)
            If ba <= 0.0 Then
                Me.m_cp_qe = Double.PositiveInfinity
                Me.m_cp_qr = 0.0
                Me.m_cp_fs = 0.0
                Return
            End If

            ' Acting pressure is the total weight over the effective area prof × ba; prof = 0
            ' makes Wt 0 as well and this 0/0 gives NaN.
            Me.m_cp_qe = df.Wt / (prof * ba)

            ' The factor helpers receive Fi in degrees as stored, not FiRadianti.
            Dim nc As Double = Geo.NcMeyerhof(ter_f.Fi)
            Dim ng As Double = Geo.NgVesic(ter_f.Fi)
            ' Resisting pressure is a cohesion term plus a self-weight term over the effective
            ' width.
            Me.m_cp_qr = nc * ter_f.Coe + 0.5 * ng * ba * ter_f.Gd

            If Math.Abs(Me.m_cp_qe) <= prec Then
                Me.m_cp_fs = 0.0
            Else
                Me.m_cp_fs = Me.m_cp_qr / Me.m_cp_qe
            End If

        End Sub

    End Class

    ''' <summary>
    ''' Per-layer internal checks, each array sized to NumeroStrati and indexed like the layers:
    ''' sliding at each reinforcement level, pullout of the length beyond the active wedge, and
    ''' tensile rupture. They read Ftbhi, Whi and Fg from DatiForze and Hr, La and Le from
    ''' DatiAltezze, so both must come from the same DatiOpera.
    ''' </summary>
    Public NotInheritable Class DatiVerificheInterne

        Friend Sub New()
            ReDim Me.m_shi_ftbh(-1)
            ReDim Me.m_shi_rs(-1)
            ReDim Me.m_shi_fs(-1)
            ReDim Me.m_sfi_fgi(-1)
            ReDim Me.m_sfi_pri(-1)
            ReDim Me.m_sfi_fs(-1)
            ReDim Me.m_rti_fgi(-1)
            ReDim Me.m_rti_pi(-1)
            ReDim Me.m_rti_fs(-1)
        End Sub
        Friend Sub New(ByVal dop As DatiOpera, ByVal dr As DatiRinforzo, ByVal ter_r As DatiTerreno, ByVal q As Double, ByVal da As DatiAltezze, ByVal df As DatiForze, ByVal prof As Double, ByVal prec As Double)
            Me.New()
            Calcola(dop, dr, ter_r, q, da, df, prof, prec)
        End Sub

        ''' <summary>
        ''' Scorrimento interno per l'i-esimo strato nel punto Hi [kN/m^2]
        ''' </summary>
        Default Public ReadOnly Property ScorrimentoEd(ByVal ir As Integer) As Double
            Get
                Return Me.m_shi_ftbh(ir)
            End Get
        End Property
        ''' <summary>
        ''' Resistenza allo scorrimento all'i-esimo strato del rinforzo [kN/m^2]
        ''' </summary>
        Public ReadOnly Property ScorrimentoRd(ByVal ir As Integer) As Double
            Get
                Return Me.m_shi_rs(ir)
            End Get
        End Property
        ''' <summary>
        ''' Fattore di sicurezza scorrimento in Hi
        ''' </summary>
        Public ReadOnly Property ScorrimentoFs(ByVal ir As Integer) As Double
            Get
                Return Me.m_shi_fs(ir)
            End Get
        End Property

        ''' <summary>
        ''' Sfilamento efficace per l'i-esimo strato [kN]
        ''' </summary>
        Public ReadOnly Property SfilamentoEd(ByVal ir As Integer) As Double
            Get
                Return Me.m_sfi_fgi(ir)
            End Get
        End Property
        ''' <summary>
        ''' Resistenza del rinforzo al di là della zona attiva per l'i-esimo strato [kN]
        ''' </summary>
        Public ReadOnly Property SfilamentoRd(ByVal ir As Integer) As Double
            Get
                Return Me.m_sfi_pri(ir)
            End Get
        End Property
        ''' <summary>
        ''' Fattore di sicurezza allo sfilamento per l'i-esimo strato
        ''' </summary>
        Public ReadOnly Property SfilamentoFs(ByVal ir As Integer) As Double
            Get
                Return Me.m_sfi_fs(ir)
            End Get
        End Property

        ''' <summary>
        ''' Resistenza effettiva per l'i-esimo strato [kN]
        ''' </summary>
        Public ReadOnly Property ResTrazioneEd(ByVal ir As Integer) As Double
            Get
                Return Me.m_rti_fgi(ir)
            End Get
        End Property
        ''' <summary>
        ''' Resistenza a trazione del rinforzo per l'i-esimo strato [kN]
        ''' </summary>
        Public ReadOnly Property ResTrazioneRd(ByVal ir As Integer) As Double
            Get
                Return Me.m_rti_pi(ir)
            End Get
        End Property
        ''' <summary>
        ''' Fattore di sicurezza alla resistenza a trazione per l'i-esimo strato
        ''' </summary>
        Public ReadOnly Property ResTrazioneFs(ByVal ir As Integer) As Double
            Get
                Return Me.m_rti_fs(ir)
            End Get
        End Property

        Friend Function Calcola(ByVal dop As DatiOpera, ByVal dr As DatiRinforzo, ByVal ter_r As DatiTerreno, ByVal q As Double, ByVal da As DatiAltezze, ByVal df As DatiForze, ByVal prof As Double, ByVal prec As Double) As Boolean

            ' The sub-checks are independent and each resets its own arrays, so a layerless
            ' geometry leaves all nine arrays empty.
            Me.CalcolaScorrimentiHi(dop, dr, ter_r, df, prec)

            Me.CalcolaSfilamenti(dop, dr, ter_r, q, da, df, prof, prec)

            Me.CalcolaResistenzeTrazione(dop, dr, df, prof, prec)

            Return True
        End Function

#Region "Dati riservati"
        Private m_shi_ftbh As Double()
        Private m_shi_rs As Double()
        Private m_shi_fs As Double()

        Private m_sfi_fgi As Double()
        Private m_sfi_pri As Double()
        Private m_sfi_fs As Double()

        Private m_rti_fgi As Double()
        Private m_rti_pi As Double()
        Private m_rti_fs As Double()
#End Region

        Private Sub CalcolaScorrimentiHi(ByVal dop As DatiOpera, ByVal dr As DatiRinforzo, ByVal ter_r As DatiTerreno, ByVal df As DatiForze, ByVal prec As Double)

            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then
                ' Emptying the arrays, rather than keeping old ones, keeps their length equal to
                ' the current layer count.
                ReDim Me.m_shi_ftbh(-1)
                ReDim Me.m_shi_rs(-1)
                ReDim Me.m_shi_fs(-1)
                Return
            End If

            ReDim Me.m_shi_ftbh(dop.NumeroStrati - 1)
            ReDim Me.m_shi_rs(dop.NumeroStrati - 1)
            ReDim Me.m_shi_fs(dop.NumeroStrati - 1)

            ' Friction of the reinforced soil, computed once for all layers.
            Dim tgdr As Double = Math.Tan(ter_r.FiRadianti)

            For i As Integer = 0 To dop.NumeroStrati - 1
                ' Sliding along level i compares the retained-soil thrust above it with the weight
                ' above it times tan Fi.
                Me.m_shi_ftbh(i) = df.Ftbhi(i)
                Me.m_shi_rs(i) = df.Whi(i) * tgdr * dr.Cds 'Tenendo anche in conto Cds

                If Math.Abs(Me.m_shi_ftbh(i)) <= prec Then
                    Me.m_shi_fs(i) = 0.0
                Else
                    Me.m_shi_fs(i) = Me.m_shi_rs(i) / Me.m_shi_ftbh(i)
                End If
            Next

        End Sub
        Private Sub CalcolaSfilamenti(ByVal dop As DatiOpera, ByVal dr As DatiRinforzo, ByVal ter_r As DatiTerreno, ByVal q As Double, ByVal da As DatiAltezze, ByVal df As DatiForze, ByVal prof As Double, ByVal prec As Double)

            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then
                ReDim Me.m_sfi_fgi(-1)
                ReDim Me.m_sfi_pri(-1)
                ReDim Me.m_sfi_fs(-1)
                Return
            End If

            ReDim Me.m_sfi_fgi(dop.NumeroStrati - 1)
            ReDim Me.m_sfi_pri(dop.NumeroStrati - 1)
            ReDim Me.m_sfi_fs(dop.NumeroStrati - 1)

            Dim tgdr As Double = Math.Tan(ter_r.FiRadianti)
            Dim hv As Double = dop.CalcolaHv()
            ' Fill slope, used to add the extra overburden of the sloped wedge above each
            ' reinforcement.
            Dim tgibs As Double = Math.Tan(dop.IrRadianti)

            For i As Integer = 0 To dop.NumeroStrati - 1
                Me.m_sfi_fgi(i) = df.Fg(i)

                ' This sum always equals L, as follows from DatiAltezze.Calcola.
                Dim le As Double = da.La(i) + da.Le(i)
                ' Extra overburden from the sloped fill: Gd times the fill rise at the midpoint
                ' between La and L, the stretch of reinforcement outside the active wedge.
                Dim dg As Double = 0.5 * (da.La(i) + le) * tgibs * ter_r.Gd

                ' da(i) is the default Hr indexer; the soil height above the level is clamped at
                ' zero.
                Dim dh As Double = Math.Max(hv - da(i), 0.0)
                ' Vertical stress on the reinforcement: soil weight above it, surcharge q and the
                ' slope term.
                Dim s As Double = dh * ter_r.Gd + q + dg

                ' Resistance over the anchored length Le on both faces (factor 2), times Cpo and
                ' prof; a layer whose La reaches L has Le = 0 and no pullout resistance. Example:
                ' Le=168.1, stress 0.2232, Fi=34, Cpo=0.7, prof=100 gives about 3543.
                Me.m_sfi_pri(i) = 2.0 * dr.Cpo * da.Le(i) * s * tgdr * prof

                If Math.Abs(Me.m_sfi_fgi(i)) <= prec Then
                    Me.m_sfi_fs(i) = 0.0
                Else
                    Me.m_sfi_fs(i) = Me.m_sfi_pri(i) / Me.m_sfi_fgi(i)
                End If
            Next

        End Sub
        Private Sub CalcolaResistenzeTrazione(ByVal dop As DatiOpera, ByVal dr As DatiRinforzo, ByVal df As DatiForze, ByVal prof As Double, ByVal prec As Double)

            'Verifica parametri in ingresso
            If dop.NumeroStrati <= 0 Then
                ReDim Me.m_rti_fgi(-1)
                ReDim Me.m_rti_pi(-1)
                ReDim Me.m_rti_fs(-1)
                Return
            End If

            ReDim Me.m_rti_fgi(dop.NumeroStrati - 1)
            ReDim Me.m_rti_pi(dop.NumeroStrati - 1)
            ReDim Me.m_rti_fs(dop.NumeroStrati - 1)

            For i As Integer = 0 To dop.NumeroStrati - 1
                Me.m_rti_fgi(i) = df.Fg(i)
                ' Tensile resistance is the same for every layer, Rt times prof: 40 × 100 = 4000.
                Me.m_rti_pi(i) = dr.Rt * prof

                If Math.Abs(Me.m_rti_fgi(i)) <= prec Then
                    Me.m_rti_fs(i) = 0.0
                Else
                    Me.m_rti_fs(i) = Me.m_rti_pi(i) / Me.m_rti_fgi(i)
                End If
            Next

        End Sub

    End Class

    ''' <summary>
    ''' Holds the four result stages; all are Nothing until EseguiVerifiche has run.
    ''' </summary>
    Public NotInheritable Class DatiAnalisi

        Sub New()
            Me.m_da = Nothing
            Me.m_df = Nothing
            Me.m_dve = Nothing
            Me.m_dvi = Nothing
        End Sub
        Public ReadOnly Property Altezze() As DatiAltezze
            Get
                Return Me.m_da
            End Get
        End Property
        Public ReadOnly Property Forze() As DatiForze
            Get
                Return Me.m_df
            End Get
        End Property
        Public ReadOnly Property VerificheEsterne() As DatiVerificheEsterne
            Get
                Return Me.m_dve
            End Get
        End Property
        Public ReadOnly Property VerificheInterne() As DatiVerificheInterne
            Get
                Return Me.m_dvi
            End Get
        End Property

        ''' <summary>
        ''' Order matters: heights feed the forces, the forces feed both checks, and the heights
        ''' also feed the internal checks. Each call replaces all four objects, so an exception
        ''' part-way leaves the earlier stages already replaced.
        ''' </summary>
        Friend Sub EseguiVerifiche(ByVal dop As DatiOpera, ByVal dr As DatiRinforzo, ByVal ter_r As DatiTerreno, ByVal ter_s As DatiTerreno, ByVal ter_f As DatiTerreno, ByVal q As Double, ByVal prof As Double, ByVal prec As Double)

            'Altezze
            Me.m_da = New DatiAltezze(dop, ter_r)

            'Forze
            Me.m_df = New DatiForze(dop, ter_r, ter_s, q, Me.m_da, prof, prec)

            'Verifiche esterne
            Me.m_dve = New DatiVerificheEsterne(dop, ter_r, ter_f, Me.m_df, prof, prec)

            'Verifiche interne
            Me.m_dvi = New DatiVerificheInterne(dop, dr, ter_r, q, Me.m_da, Me.m_df, prof, prec)

        End Sub

#Region "Dati riservati"
        Private m_da As DatiAltezze
        Private m_df As DatiForze
        Private m_dve As DatiVerificheEsterne
        Private m_dvi As DatiVerificheInterne
#End Region

    End Class

#Region "Dati riservati"
        '-------------------------------------
        'Dati del terreno duro
        Private m_ter_r As New DatiTerreno
        '-------------------------------------
        'Dati del terreno sostenuto
        Private m_ter_s As New DatiTerreno
        '-------------------------------------
        'Dati del terreno di fondazione
        Private m_ter_f As New DatiTerreno
        '-------------------------------------
        'Dati del rinforzo
        Private m_dr As New DatiRinforzo
        '-------------------------------------
        'Dati dell'opera
        Private m_do As New DatiOpera
        '-------------------------------------

        'q
        Private m_q As Double
        'Profondità calcolo
        Private m_prof As Double
        'Precisione di calcolo
        Private m_prec As Double
#End Region

        ''' <summary>
        ''' prec is the near-zero limit below which every safety-factor and eccentricity division is
        ''' skipped.
        ''' </summary>
        Sub New()
            'Gli altri dati hanno new() implicito
            m_q = 0
            m_prof = 100.0
            m_prec = 0.00000001
        End Sub
        ''' <summary>
        ''' Getters return the live instance, so editing its members affects the next
        ''' EseguiVerifiche. Nothing is accepted, and if a stage then dereferences it, that run
        ''' returns Nothing.
        ''' </summary>
        Public Property TerrenoRinforzato() As DatiTerreno
            Get
                Return Me.m_ter_r
            End Get
            Set(ByVal value As DatiTerreno)
                Me.m_ter_r = value
            End Set
        End Property
        Public Property TerrenoSostenuto() As DatiTerreno
            Get
                Return Me.m_ter_s
            End Get
            Set(ByVal value As DatiTerreno)
                Me.m_ter_s = value
            End Set
        End Property
        Public Property TerrenoFondazione() As DatiTerreno
            Get
                Return Me.m_ter_f
            End Get
            Set(ByVal value As DatiTerreno)
                Me.m_ter_f = value
            End Set
        End Property
        Public Property Rinforzo() As DatiRinforzo
            Get
                Return Me.m_dr
            End Get
            Set(ByVal value As DatiRinforzo)
                Me.m_dr = value
            End Set
        End Property
        Public Property Opera() As DatiOpera
            Get
                Return Me.m_do
            End Get
            Set(ByVal value As DatiOpera)
                Me.m_do = value
            End Set
        End Property
        ''' <summary>
        ''' Surcharge added in every weight, pressure and overburden formula; 0 by default.
        ''' </summary>
        Public Property Q() As Double
            Get
                Return Me.m_q
            End Get
            Set(ByVal value As Double)
                Me.m_q = value
            End Set
        End Property
        ''' <summary>
        ''' Multiplies every weight, thrust, moment and resistance, and divides Wt in the bearing
        ''' pressure.
        ''' </summary>
        Public Property ProfonditaCalcolo() As Double
            Get
                Return Me.m_prof
            End Get
            Set(ByVal value As Double)
                Me.m_prof = value
            End Set
        End Property
        Public Property PrecisioneDiCalcolo() As Double
            Get
                Return Me.m_prec
            End Get
            Set(ByVal value As Double)
                Me.m_prec = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new DatiAnalisi from the current inputs on each call, so the result is a
        ''' snapshot not linked back to them. Any exception, such as a Nothing input or an index
        ''' past a layer array, is swallowed and Nothing is returned without a reason, so callers
        ''' must check for Nothing.
        ''' </summary>
        Public Function EseguiVerifiche() As DatiAnalisi
            Dim chr As New DatiAnalisi
            Try
                chr.EseguiVerifiche(Me.m_do, Me.m_dr, Me.m_ter_r, Me.m_ter_s, Me.m_ter_f, Me.m_q, Me.m_prof, Me.m_prec)
            Catch ex As Exception
                Return Nothing
            End Try
            Return chr
        End Function

End Class
