' Computes earth and water pressures on a rigid retaining wall and sums them into resultant force
' vectors. CalcolaVettori walks the application points held in the results object and fills one
' vector array per action. Those actions are active thrust (seismic and static), water pressure,
' surcharge, passive resistance, vertical pressures on both sides and uplift under the base. The
' per-point thrust values come from CalcolaSpinAtt and CalcolaSpinPas, which branch on the
' calculation method chosen in the input data. CalcolaRisultanti reads those arrays, so it must
' run after CalcolaVettori. CalcolaVerifiche then runs its three check routines in a fixed order.
Imports System.Math

''' <summary>
''' Classe Spinta Muro "rigido" di materiale nonreo
''' </summary>
''' <remarks></remarks>
<Serializable()>
Partial Public NotInheritable Class ModSpintaMuro
    Inherits ModModello

#Region "Costanti e variabili"
    ''' <summary>
    ''' Integer state fields that the constructor sets to zero; none of the methods shown reads or
    ''' writes them.
    ''' </summary>
    Private m_ste_ris As Integer
    Private m_sve_ris As Integer
    Private m_sve_spi As Integer
    Private m_sve_pre As Integer
    Private m_sre_mur As Integer
    Private m_squ_mur As Integer
    Private m_sre_fal As Integer
    Private m_sre_str As Integer
#End Region

    ' dati
    ' opzioni
    ' risultati

    ''' <summary>
    '''   Crea classe Spinta Muro
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        AsmControl.AsmStatusCheck(Me.GetType, Me, True)
        Me.m_d = New ModSpintaMuroDati
        Me.m_o = New ModSpintaMuroOpzioni
        ' The results object is built from the data and options objects created just above, so
        ' these two lines must run first.
        Me.m_r = New ModSpintaMuroRisultati(Me.m_d, Me.m_o)
        m_ste_ris = 0
        m_sve_ris = 0
        m_sve_spi = 0
        m_sve_pre = 0
        m_sre_mur = 0
        m_squ_mur = 0
        m_sre_fal = 0
        m_sre_str = 0
    End Sub

#Region "Proprietà"
    ''' <summary>
    '''   Dati input
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Dati() As ModSpintaMuroDati
        Get
            Return Me.m_d
        End Get
    End Property
    Public ReadOnly Property Opzioni() As ModSpintaMuroOpzioni
        Get
            Return Me.m_o
        End Get
    End Property
    ''' <summary>
    '''   Risultati calcolo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Risultati() As ModSpintaMuroRisultati
        Get
            Return Me.m_r
        End Get
    End Property
#End Region

    ''' <summary>
    '''  Calcola spinta attiva del terreno sopra il muro 
    '''  Usata per calcoli verifiche geotecniche e visualizzazione tensioni
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="z"></param>
    ''' <param name="imur"></param>
    ''' <param name="std"></param>
    ''' <param name="sts"></param>
    ''' <param name="sad"></param>
    ''' <param name="sas"></param>
    ''' <param name="incl"></param>
    ''' <remarks></remarks>
    Private Sub CalcolaSpinAtt(ByVal x As Double, ByVal z As Double, ByVal imur As Double, _
                               ByRef std As Double, ByRef sts As Double, ByRef sad As Double, _
                               ByRef sas As Double, ByRef incl As Double)
        ' Picks the per-method routine. If Metodo matches none of the four cases, no output is
        ' assigned and the ByRef arguments keep whatever values the caller passed in.
        Select Case Me.m_d.Metodo
            Case ModMetodo.DMLLPP13mar88
                CalcolaSpinAttMet0(x, z, imur, std, sts, sad, sas, incl)
            Case ModMetodo.En1997p1
                CalcolaSpinAttMet1(x, z, imur, std, sts, sad, sas, incl)
            Case ModMetodo.Opcm3274
                CalcolaSpinAttMet2(x, z, imur, std, sts, sad, sas, incl)
            Case ModMetodo.En1998p5
                CalcolaSpinAttMet3(x, z, imur, std, sts, sad, sas, incl)
        End Select
    End Sub
    ''' <summary>
    ''' Active pressure for the first method. StrIndice returns -1 when no stratum contains (x,z);
    ''' then both soil pressures are zero, but water pressure is still read from the vertical
    ''' sounding. std is the seismic value, sts the static one, sad and sas the dynamic and static
    ''' water pressures, and incl is the thrust inclination in degrees.
    ''' </summary>
    Private Sub CalcolaSpinAttMet0(ByVal x As Double, ByVal z As Double, ByVal imur As Double, _
                                   ByRef std As Double, ByRef sts As Double, ByRef sad As Double, _
                                   ByRef sas As Double, ByRef incl As Double)

        Dim sto As GeoSondStrPiana2d
        sto = Me.m_d.Stratigrafia.SondaggioVerticale(x)

        Dim s As Integer
        s = Me.m_d.Stratigrafia.StrIndice(x, z)
        Dim ka As Double
        If s > -1 Then
            ' A wall free to rotate about its toe takes the active Coulomb coefficient, with wall
            ' friction equal to the stratum's first friction angle times StrRappAttrito. With
            ' StrRappAttrito 0.5 and Fi 30, incl is 15.
            If Me.m_d.Muro.RuotaPiede Then
                incl = Me.m_d.Stratigrafia.Strato(s).Terra.Fi(0) * Me.m_d.StrRappAttrito
                ' Coeff. intensita sismica
                If Me.m_d.DatiDM88.CoeIntSism > 0 Then
                    ka = NorDM16gen96.KaSismica(Me.m_d.Stratigrafia.Strato(s).Terra.Fi(0), Me.m_d.Stratigrafia.StrInclinazione, imur, Me.m_d.DatiDM88.CoeIntSism)
                    std = sto.TensSigma1v(z) * ka
                Else
                    ka = Geo.KaCoulomb(Me.m_d.Stratigrafia.Strato(s).Terra.Fi(0), Me.m_d.Stratigrafia.StrInclinazione, incl, imur)
                    std = sto.TensSigma1v(z) * ka
                End If
                ka = Geo.KaCoulomb(Me.m_d.Stratigrafia.Strato(s).Terra.Fi(0), Me.m_d.Stratigrafia.StrInclinazione, incl, imur)
                sts = sto.TensSigma1v(z) * ka
            Else
                ' A wall that cannot rotate uses the at-rest coefficient from the sounding, and
                ' the thrust direction follows the ground slope relative to the wall.
                incl = Me.m_d.Stratigrafia.StrInclinazione - imur
                If Me.m_d.DatiDM88.CoeIntSism > 0 Then
                    ' At rest, the seismic value scales K0 by one plus the intensity coefficient.
                    ' With K0 0.5 and coefficient 0.1, ka is 0.55; for a vertical stress of 40,
                    ' std is 22 and sts is 20.
                    ka = sto.TensK0(z) * (1.0! + Me.m_d.DatiDM88.CoeIntSism)
                    std = sto.TensSigma1v(z) * ka
                Else
                    ka = sto.TensK0(z)
                    std = sto.TensSigma1v(z) * ka
                End If
                ka = sto.TensK0(z)
                sts = sto.TensSigma1v(z) * ka
            End If
        Else
            std = 0.0!
            sts = 0.0!
        End If
        ' For this method, water pressure has no seismic increment, so both water outputs are
        ' identical.
        sad = sto.TensPressNeut(z)
        sas = sad
    End Sub
    ''' <summary>
    ''' Same pattern using the design friction angle from DatiEC7.Fid. There is no seismic term, so
    ''' std and sts are always equal.
    ''' </summary>
    Private Sub CalcolaSpinAttMet1(ByVal x As Double, ByVal z As Double, ByVal imur As Double, _
                                       ByRef std As Double, ByRef sts As Double, ByRef sad As Double, _
                                       ByRef sas As Double, ByRef incl As Double)
        Dim s As Integer
        s = Me.m_d.Stratigrafia.StrIndice(x, z)
        Dim ka As Double
        Dim fid As Double
        Dim sto As GeoSondStrPiana2d
        sto = Me.m_d.Stratigrafia.SondaggioVerticale(x)
        If s > -1 Then
            fid = Me.m_d.DatiEC7.Fid(Me.m_d.Stratigrafia.Strato(s).Terra.Fi(0))
            If Me.m_d.Muro.RuotaPiede Then
                incl = fid * Me.m_d.StrRappAttrito
                ka = NorEC7p1v2005.CalcolaKa(fid, Me.m_d.Stratigrafia.StrInclinazione, incl, imur)
            Else
                incl = Me.m_d.Stratigrafia.StrInclinazione - imur
                ka = sto.TensK0(z)
            End If
            std = sto.TensSigma1v(z) * ka
            sts = std
        Else
            std = 0.0!
            sts = 0.0!
        End If
        sad = sto.TensPressNeut(z)
        sas = sad
    End Sub
    ''' <summary>
    ''' Seismic active pressure driven by the ratio beta = Kh/(1+Kv). The wall angle is passed to
    ''' CalcolaKa as 90 minus imur.
    ''' </summary>
    Private Sub CalcolaSpinAttMet2(ByVal x As Double, ByVal z As Double, ByVal imur As Double, _
                                   ByRef std As Double, ByRef sts As Double, ByRef sad As Double, _
                                   ByRef sas As Double, ByRef incl As Double)

        Dim s As Integer
        s = Me.m_d.Stratigrafia.StrIndice(x, z)
        Dim sto As GeoSondStrPiana2d
        sto = Me.m_d.Stratigrafia.SondaggioVerticale(x)
        If s > -1 Then
            Dim beta As Double
            beta = Me.m_d.DatiOPCM3274.Kh / (1.0! + Me.m_d.DatiOPCM3274.Kv)
            ' Below the water table, beta is scaled by total over buoyant unit weight. With Kh
            ' 0.1, Kv 0.05, Gt 20 and Gw 10, beta goes from about 0.095 to about 0.19.
            If Me.m_d.Stratigrafia.FalBagna(0, z) Then
                beta *= Me.m_d.Stratigrafia.Strato(s).Terra.Gt / (Me.m_d.Stratigrafia.Strato(s).Terra.Gt - Me.m_d.Stratigrafia.Falda(0).Fluido.Gw)
            End If
            Dim ka As Double
            incl = Me.m_d.Stratigrafia.Strato(s).Terra.Fi(0) * Me.m_d.StrRappAttrito
            ka = NorOpcm3431.CalcolaKa(Me.m_d.Stratigrafia.Strato(s).Terra.Fi(0), 90.0! - imur, Me.m_d.Stratigrafia.StrInclinazione, incl, beta)
            ' The dynamic value also carries the vertical seismic factor (1+Kv). The static value
            ' repeats the coefficient with beta 0, so only the seismic part differs.
            std = sto.TensSigma1v(z) * ka * (1.0! + Me.m_d.DatiOPCM3274.Kv)
            ka = NorOpcm3431.CalcolaKa(Me.m_d.Stratigrafia.Strato(s).Terra.Fi(0), 90.0! - imur, Me.m_d.Stratigrafia.StrInclinazione, incl, 0.0!)
            sts = sto.TensSigma1v(z) * ka
        Else
            std = 0.0!
            sts = 0.0!
        End If
        sad = sto.TensPressNeut(z)
        sas = sad
    End Sub
    ''' <summary>
    ''' Same structure as the previous method, using the design friction angle from DatiEC8.Fid and
    ''' the EC8 seismic coefficients.
    ''' </summary>
    Private Sub CalcolaSpinAttMet3(ByVal x As Double, ByVal z As Double, ByVal imur As Double, _
                                   ByRef std As Double, ByRef sts As Double, ByRef sad As Double, _
                                   ByRef sas As Double, ByRef incl As Double)
        Dim s As Integer
        s = Me.m_d.Stratigrafia.StrIndice(x, z)
        Dim ka As Double
        Dim fid As Double
        Dim sto As GeoSondStrPiana2d
        sto = Me.m_d.Stratigrafia.SondaggioVerticale(x)
        If s > -1 Then
            fid = Me.m_d.DatiEC8.Fid(Me.m_d.Stratigrafia.Strato(s).Terra.Fi(0))
            Dim beta As Double
            beta = Me.m_d.DatiEC8.Kh / (1.0! + Me.m_d.DatiEC8.Kv)
            If Me.m_d.Stratigrafia.FalBagna(0, z) Then
                ' The Kid threshold of 0.05 selects the numerator of the submerged scaling. At or
                ' below it, the total unit weight Gt is used; above it, Gd is used. The
                ' denominator stays Gt minus Gw in both cases.
                If Me.m_d.Stratigrafia.Strato(s).Terra.Kid <= 0.05 Then
                    beta *= Me.m_d.Stratigrafia.Strato(s).Terra.Gt / (Me.m_d.Stratigrafia.Strato(s).Terra.Gt - Me.m_d.Stratigrafia.Falda(0).Fluido.Gw)
                Else
                    beta *= Me.m_d.Stratigrafia.Strato(s).Terra.Gd / (Me.m_d.Stratigrafia.Strato(s).Terra.Gt - Me.m_d.Stratigrafia.Falda(0).Fluido.Gw)
                End If
            End If
            incl = fid * Me.m_d.StrRappAttrito
            ka = NorEC8p5v2001.CalcolaKa(fid, 90.0! - imur, Me.m_d.Stratigrafia.StrInclinazione, incl, beta)
            std = sto.TensSigma1v(z) * ka * (1.0! + Me.m_d.DatiEC8.Kv)
            ka = NorEC8p5v2001.CalcolaKa(fid, 90.0! - imur, Me.m_d.Stratigrafia.StrInclinazione, incl, 0.0!)
            sts = sto.TensSigma1v(z) * ka
            sad = sto.TensPressNeut(z)
            ' Only below the water table and with Kid above 0.05 does the dynamic water pressure
            ' get the extra factor 1 + CalcolaKew(Kh).
            If Me.m_d.Stratigrafia.FalBagna(0, z) Then
                If Me.m_d.Stratigrafia.Strato(s).Terra.Kid > 0.05 Then
                    sad *= (1.0! + NorEC8p5v2001.CalcolaKew(Me.m_d.DatiEC8.Kh))
                End If
            End If
        Else
            std = 0.0!
            sts = 0.0!
            sad = sto.TensPressNeut(z)
        End If
        ' Static water pressure is always the plain hydrostatic value, whether or not a stratum
        ' was found.
        sas = sto.TensPressNeut(z)
    End Sub
    ''' <summary>
    ''' Passive resistance on the downstream side. After the per-method value is computed, the soil
    ''' term is zeroed when passive thrust is disabled or at depths past the allowed band. Water
    ''' pressure is kept in every case.
    ''' </summary>
    Private Sub CalcolaSpinPas(ByVal x As Double, ByVal z As Double, ByRef sts As Double, ByRef sas As Double)
        Select Case Me.m_d.Metodo
            Case ModMetodo.DMLLPP13mar88
                CalcolaSpinPasMet0(x, z, sts, sas)
            Case ModMetodo.En1997p1
                CalcolaSpinPasMet1(x, z, sts, sas)
            Case ModMetodo.Opcm3274
                CalcolaSpinPasMet2(x, z, sts, sas)
            Case ModMetodo.En1998p5
                CalcolaSpinPasMet3(x, z, sts, sas)
        End Select
        If Me.m_d.TerrenoFondazione.AttivaKp = False Then
            sts = 0.0!
        Else
            ' The band is measured from the wall's ZMin. With ZMin -3 and AttivaKpHmax 1, any z of
            ' -2 or more gets zero passive soil pressure.
            If z >= Me.m_d.Muro.ZMin + Me.m_d.TerrenoFondazione.AttivaKpHmax Then
                sts = 0.0!
            End If
        End If
    End Sub
    Private Sub CalcolaSpinPasMet0(ByVal x As Double, ByVal z As Double, ByRef sts As Double, ByRef sas As Double)
        Dim kp As Double
        ' Coulomb passive coefficient with zero ground slope and zero wall friction; only the
        ' downstream wall inclination enters. The vertical stress comes from the foundation soil,
        ' not the upstream stratigraphy.
        kp = Geo.KpCoulomb(Me.m_d.TerrenoFondazione.Fi, 0.0#, 0.0#, Me.m_d.Muro.IncliValle)
        sts = Me.m_d.TerrenoFondazione.TensSigma1v0(x, z, Me.m_d.Muro, Me.m_d.Stratigrafia) * kp
        sas = Me.m_d.TerrenoFondazione.TensPressNeut(z, Me.m_d.Muro, Me.m_d.Stratigrafia)
    End Sub

    Private Sub CalcolaSpinPasMet1(ByVal x As Double, ByVal z As Double, ByRef sts As Double, ByRef sas As Double)
        Dim fid As Double
        fid = Me.m_d.DatiEC7.Fid(Me.m_d.TerrenoFondazione.Fi)
        Dim kp As Double
        ' Same as the first method, but with the design friction angle.
        kp = NorEC7p1v2005.CalcolaKp(fid, 0.0#, 0.0#, Me.m_d.Muro.IncliValle)
        sts = Me.m_d.TerrenoFondazione.TensSigma1v0(x, z, Me.m_d.Muro, Me.m_d.Stratigrafia) * kp
        sas = Me.m_d.TerrenoFondazione.TensPressNeut(z, Me.m_d.Muro, Me.m_d.Stratigrafia)
    End Sub
    Private Sub CalcolaSpinPasMet2(ByVal x As Double, ByVal z As Double, ByRef sts As Double, ByRef sas As Double)
        Dim kp As Double
        ' The wall inclination goes in as 90 minus IncliValle and sits in the second argument,
        ' unlike the Coulomb calls above.
        kp = NorOpcm3431.CalcolaKp(Me.m_d.TerrenoFondazione.Fi, 90.0! - Me.m_d.Muro.IncliValle, 0.0#, 0.0#)
        sts = Me.m_d.TerrenoFondazione.TensSigma1v0(x, z, Me.m_d.Muro, Me.m_d.Stratigrafia) * kp
        sas = Me.m_d.TerrenoFondazione.TensPressNeut(z, Me.m_d.Muro, Me.m_d.Stratigrafia)
    End Sub
    Private Sub CalcolaSpinPasMet3(ByVal x As Double, ByVal z As Double, ByRef sts As Double, ByRef sas As Double)
        Dim fid As Double
        fid = Me.m_d.DatiEC8.Fid(Me.m_d.TerrenoFondazione.Fi)
        Dim kp As Double
        ' Design friction angle with the same argument layout as the previous method.
        kp = NorEC8p5v2001.CalcolaKp(fid, 90.0! - Me.m_d.Muro.IncliValle, 0.0#, 0.0#)
        sts = Me.m_d.TerrenoFondazione.TensSigma1v0(x, z, Me.m_d.Muro, Me.m_d.Stratigrafia) * kp
        sas = Me.m_d.TerrenoFondazione.TensPressNeut(z, Me.m_d.Muro, Me.m_d.Stratigrafia)
    End Sub

    ''' <summary>
    '''   Calcola vettori Spinta nei punti di calcolo e 
    '''   carichi, pressioni faldaa monte
    '''   (stato plastico)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcolaVettori()
        Dim i As Integer

        Dim angmur As Double
        Dim angatt As Double
        Dim std As Double
        Dim sts As Double
        Dim sad As Double
        Dim sas As Double
        ' Each point vector is converted to degrees and negated to give the wall angle. An
        ' AngoloSuX of PI/2 gives angmur -90.
        For i = 0 To Me.m_r.GmAspa.Numero - 1
            angmur = -Me.m_r.GmAspa.Vettore(i).AngoloSuX * 180.0# / PI
            CalcolaSpinAtt(Me.m_r.GmAspa.Vettore(i).x, Me.m_r.GmAspa.Vettore(i).y, angmur, _
                           std, sts, sad, sas, angatt)
            ' Each output array must already hold at least GmAspa.Numero entries; this loop
            ' assigns by index and does not resize.
            Me.m_r.VsTdina(i) = Me.m_r.GmAspa.Vettore(i)
            Me.m_r.VsTdina(i).MoltScal(std)
            ' Soil thrust vectors are turned by the friction angle returned by CalcolaSpinAtt.
            ' Water pressure vectors are only scaled, so they stay along the point's own
            ' direction.
            Me.m_r.VsTdina(i).Ruota(angatt * PI / 180.0#)
            Me.m_r.VsTstata(i) = Me.m_r.GmAspa.Vettore(i)
            Me.m_r.VsTstata(i).MoltScal(sts)
            Me.m_r.VsTstata(i).Ruota(angatt * PI / 180.0#)
            Me.m_r.VsAdina(i) = Me.m_r.GmAspa.Vettore(i)
            Me.m_r.VsAdina(i).MoltScal(sad)
            Me.m_r.VsAstata(i) = Me.m_r.GmAspa.Vettore(i)
            Me.m_r.VsAstata(i).MoltScal(sas)
        Next
        For i = 0 To Me.m_r.GmAspa.Numero - 1
            ' Surcharge pressure at the same active points. The std variable is reused here as a
            ' scratch value.
            std = Me.m_d.Carico.Pressione(Me.m_d.Muro, Me.m_d.Stratigrafia, Me.m_r.GmAspa.Vettore(i).x, Me.m_r.GmAspa.Vettore(i).y)
            Me.m_r.VsCarm(i) = Me.m_r.GmAspa.Vettore(i)
            Me.m_r.VsCarm(i).MoltScal(std)
        Next
        ' Passive-side arrays are indexed by GmAspp, which is a point set separate from the active
        ' side.
        For i = 0 To Me.m_r.GmAspp.Numero - 1
            CalcolaSpinPas(Me.m_r.GmAspp.Vettore(i).x, Me.m_r.GmAspp.Vettore(i).y, sts, sas)
            Me.m_r.VsTstatp(i) = Me.m_r.GmAspp.Vettore(i)
            Me.m_r.VsTstatp(i).MoltScal(sts)
            Me.m_r.VsAstatp(i) = Me.m_r.GmAspp.Vettore(i)
            Me.m_r.VsAstatp(i).MoltScal(sas)
        Next
        For i = 0 To Me.m_r.GmAppm.Numero - 1
            std = Me.m_d.Stratigrafia.SondaggioVerticale(Me.m_r.GmAppm.Vettore(i).x).TensSigmav(Me.m_r.GmAppm.Vettore(i).y)
            If Me.m_d.Carico.Attivo Then
                ' Adds the stress from a strip load, using the horizontal distance from the load's
                ' midpoint and the vertical offset below it, on top of the sounding's vertical
                ' stress.
                std += Geo.SigmaZCaricoNastriformeRet(Abs(Me.m_r.GmAppm.Vettore(i).x - Me.m_d.Carico.PuntoMedio(Me.m_d.Muro, Me.m_d.Stratigrafia).x), Me.m_d.Carico.PuntoMedio(Me.m_d.Muro, Me.m_d.Stratigrafia).y - Me.m_r.GmAppm.Vettore(i).y, Me.m_d.Carico.Larghezza, Me.m_d.Carico.PresMedia)
            End If
            Me.m_r.VsPprom(i) = Me.m_r.GmAppm.Vettore(i)
            Me.m_r.VsPprom(i).MoltScal(std)
        Next
        For i = 0 To Me.m_r.GmAppv.Numero - 1
            ' The downstream vertical pressure comes only from the foundation soil, with no
            ' surcharge term.
            std = Me.m_d.TerrenoFondazione.TensSigmav0(Me.m_r.GmAppv.Vettore(i).x, Me.m_r.GmAppv.Vettore(i).y, Me.m_d.Muro, Me.m_d.Stratigrafia)
            Me.m_r.VsPprov(i) = Me.m_r.GmAppv.Vettore(i)
            Me.m_r.VsPprov(i).MoltScal(std)
        Next
        ' One uplift pressure value is used for every base point. It is zero without an active
        ' water table.
        If Me.m_d.Stratigrafia.Falda(0).Attiva = False Then
            sas = 0.0#
        Else
            ' When the water-table level is below ZMin plus the downstream water height, pressure
            ' at ZMin comes from the upstream sounding; otherwise it comes from the foundation
            ' soil.
            If Me.m_d.Stratigrafia.FalZ0(0) < Me.m_d.Muro.ZMin + Me.m_d.TerrenoFondazione.AltezzaFaldaValle Then
                sas = Me.m_d.Stratigrafia.SondaggioVerticale().TensPressNeut(Me.m_d.Muro.ZMin)
            Else
                sas = Me.m_d.TerrenoFondazione.TensPressNeut(Me.m_d.Muro.ZMin, Me.m_d.Muro, Me.m_d.Stratigrafia)
            End If
        End If
        For i = 0 To Me.m_r.GmApbm.Numero - 1
            Me.m_r.VsSsidr(i) = Me.m_r.GmApbm.Vettore(i)
            Me.m_r.VsSsidr(i).MoltScal(sas)
        Next

    End Sub

    ''' <summary>
    '''   Calcola risultanti delle sollecitazioni
    '''   nei punti di calcolo 
    '''   (stato plastico)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcolaRisultanti()
        Dim i As Integer
        ' RisMm is reset before the comparisons below, so it ends up as the largest resultant
        ' magnitude and never goes below zero.
        Me.m_r.RisMm = 0.0!
        ' The five active-side resultants share a single length check on VsTstata. All five arrays
        ' are filled by the same GmAspa loop, so they have matching lengths.
        If Me.m_r.VsTstata.Length > 0 Then
            Me.m_r.RisTsa = Me.m_r.VsTstata(0)
            Me.m_r.RisAsa = Me.m_r.VsAstata(0)
            Me.m_r.RisTda = Me.m_r.VsTdina(0)
            Me.m_r.RisAda = Me.m_r.VsAdina(0)
            Me.m_r.RisCsm = Me.m_r.VsCarm(0)
            For i = 1 To Me.m_r.VsTstata.Length - 1
                ' Each resultant starts from the first vector and is combined pairwise through
                ' Risultante. An empty array gives G2dVettApp.Zero instead.
                Me.m_r.RisTsa = Me.m_r.RisTsa.Risultante(Me.m_r.VsTstata(i))
                Me.m_r.RisAsa = Me.m_r.RisAsa.Risultante(Me.m_r.VsAstata(i))
                Me.m_r.RisTda = Me.m_r.RisTda.Risultante(Me.m_r.VsTdina(i))
                Me.m_r.RisAda = Me.m_r.RisAda.Risultante(Me.m_r.VsAdina(i))
                Me.m_r.RisCsm = Me.m_r.RisCsm.Risultante(Me.m_r.VsCarm(i))
            Next
        Else
            Me.m_r.RisTsa = G2dVettApp.Zero
            Me.m_r.RisAsa = G2dVettApp.Zero
            Me.m_r.RisTda = G2dVettApp.Zero
            Me.m_r.RisAda = G2dVettApp.Zero
            Me.m_r.RisCsm = G2dVettApp.Zero
        End If
        If Me.m_r.VsTstatp.Length > 0 Then
            Me.m_r.RisTsp = Me.m_r.VsTstatp(0)
            For i = 1 To Me.m_r.VsTstatp.Length - 1
                Me.m_r.RisTsp = Me.m_r.RisTsp.Risultante(Me.m_r.VsTstatp(i))
            Next
        Else
            Me.m_r.RisTsp = G2dVettApp.Zero
        End If
        If Me.m_r.VsAstatp.Length > 0 Then
            Me.m_r.RisAsp = Me.m_r.VsAstatp(0)
            For i = 1 To Me.m_r.VsAstatp.Length - 1
                Me.m_r.RisAsp = Me.m_r.RisAsp.Risultante(Me.m_r.VsAstatp(i))
            Next
        Else
            Me.m_r.RisAsp = G2dVettApp.Zero
        End If
        If Me.m_r.VsPprom.Length > 0 Then
            Me.m_r.RisPpm = Me.m_r.VsPprom(0)
            For i = 1 To Me.m_r.VsPprom.Length - 1
                Me.m_r.RisPpm = Me.m_r.RisPpm.Risultante(Me.m_r.VsPprom(i))
            Next
        Else
            Me.m_r.RisPpm = G2dVettApp.Zero
        End If
        If Me.m_r.VsPprov.Length > 0 Then
            Me.m_r.RisPpv = Me.m_r.VsPprov(0)
            For i = 1 To Me.m_r.VsPprov.Length - 1
                Me.m_r.RisPpv = Me.m_r.RisPpv.Risultante(Me.m_r.VsPprov(i))
            Next
        Else
            Me.m_r.RisPpv = G2dVettApp.Zero
        End If
        If Me.m_r.VsSsidr.Length > 0 Then
            Me.m_r.RisSsi = Me.m_r.VsSsidr(0)
            For i = 1 To Me.m_r.VsSsidr.Length - 1
                Me.m_r.RisSsi = Me.m_r.RisSsi.Risultante(Me.m_r.VsSsidr(i))
            Next
        Else
            Me.m_r.RisSsi = G2dVettApp.Zero
        End If
        ' modulo maggiore
        If Me.m_r.RisTsa.Modulo > Me.m_r.RisMm Then
            Me.m_r.RisMm = Me.m_r.RisTsa.Modulo
        End If
        If Me.m_r.RisAsa.Modulo > Me.m_r.RisMm Then
            Me.m_r.RisMm = Me.m_r.RisAsa.Modulo
        End If
        If Me.m_r.RisTda.Modulo > Me.m_r.RisMm Then
            Me.m_r.RisMm = Me.m_r.RisTda.Modulo
        End If
        If Me.m_r.RisAda.Modulo > Me.m_r.RisMm Then
            Me.m_r.RisMm = Me.m_r.RisAda.Modulo
        End If
        If Me.m_r.RisCsm.Modulo > Me.m_r.RisMm Then
            Me.m_r.RisMm = Me.m_r.RisCsm.Modulo
        End If
        If Me.m_r.RisTsp.Modulo > Me.m_r.RisMm Then
            Me.m_r.RisMm = Me.m_r.RisTsp.Modulo
        End If
        If Me.m_r.RisAsp.Modulo > Me.m_r.RisMm Then
            Me.m_r.RisMm = Me.m_r.RisAsp.Modulo
        End If
        If Me.m_r.RisPpm.Modulo > Me.m_r.RisMm Then
            Me.m_r.RisMm = Me.m_r.RisPpm.Modulo
        End If
        If Me.m_r.RisPpv.Modulo > Me.m_r.RisMm Then
            Me.m_r.RisMm = Me.m_r.RisPpv.Modulo
        End If
        If Me.m_r.RisSsi.Modulo > Me.m_r.RisMm Then
            Me.m_r.RisMm = Me.m_r.RisSsi.Modulo
        End If
    End Sub

    ''' <summary>
    '''   Calcola risultanti delle sollecitazioni
    '''   nei punti di calcolo e verifiche geotecniche
    '''   (stato plastico)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcolaVerifiche()
        ' verifiche azioni
        CalcolaVerAzioni()
        ' verifiche risultati
        CalcolaVerRisultati()
        ' verifiche sollecitazioni
        CalcolaVerSollecitazioni()
    End Sub
End Class
