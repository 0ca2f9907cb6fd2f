' Places a CadDisegno on a page and draws it through two transforms: m_tr_fd maps page (foglio)
' coordinates to drawer coordinates, and m_tr_df holds its inverse. The positioning methods
' (Centra, Allinea, Ottimizza, Rettangolo, Punto and the translation setters) each rebuild
' m_tr_fd, from the drawing limits or from given points, and then recompute m_tr_df, so the pair
' stays matched. The Stampa and Disegna* methods forward to the drawing with m_tr_fd and the
' current options. The conversion functions pick m_tr_fd, m_tr_df or neither, depending on
' direction. Drawing and conversion results therefore reflect whichever positioning call ran last.
Imports IS_Risorse

Public NotInheritable Class CadVista
    Implements ICloneable
    ''' <summary>
    ''' Clone copies only this reference, so cloned views share the same drawing.
    ''' </summary>
    Private m_cad As CadDisegno
    ''' <summary>
    ''' This is the transform passed to every drawing call. Every method that changes it recomputes
    ''' m_tr_df afterwards.
    ''' </summary>
    Private m_tr_fd As G2dTrasf ' foglio -> disegnatore
    ''' <summary>
    ''' Kept as the inverse of m_tr_fd. Punto and Imposta briefly overwrite it as a scratch scale
    ''' before recomputing it.
    ''' </summary>
    Private m_tr_df As G2dTrasf ' disegnatore -> foglio
    ''' <summary>
    ''' Passed unchanged to every drawing call made through this view.
    ''' </summary>
    Private m_opz As Cad.OpzVista
    '
    Public Sub New(ByVal cad As CadDisegno)
        m_cad = cad
        m_tr_fd = New G2dTrasf
        m_tr_df = New G2dTrasf
        m_opz = New Cad.OpzVista()
    End Sub
    ''' <summary>
    ''' Swaps the drawing but leaves both transforms as they are. A positioning method must be
    ''' called to refit the view to the new drawing's limits.
    ''' </summary>
    Public WriteOnly Property Disegno() As CadDisegno
        Set(ByVal value As CadDisegno)
            m_cad = value
        End Set
    End Property

    Public Property Opzioni() As Cad.OpzVista
        Get
            Return m_opz
        End Get
        Set(ByVal value As Cad.OpzVista)
            m_opz = value
        End Set
    End Property

    Public ReadOnly Property Scala() As Double
        Get
            ' Only the X scale is read. The absolute value makes a mirrored view with a negative X
            ' scale still report a positive scale.
            Return Math.Abs(m_tr_fd.MatScalaX)
        End Get
    End Property

    Public Property TraslazioneX() As Double
        Get
            Return m_tr_fd.MatTraslazioneX
        End Get
        Set(ByVal Value As Double)
            ' Changes only the X translation. The current Y translation and both scales are passed
            ' back in, and Imposta rebuilds both transforms so the inverse stays matched.
            Me.Imposta(Value, m_tr_fd.MatTraslazioneY, m_tr_fd.MatScalaX, m_tr_fd.MatScalaY)
        End Set
    End Property

    Public Property TraslazioneY() As Double
        Get
            Return m_tr_fd.MatTraslazioneY
        End Get
        Set(ByVal Value As Double)
            ' Same as TraslazioneX, but only the Y translation changes.
            Me.Imposta(m_tr_fd.MatTraslazioneX, Value, m_tr_fd.MatScalaX, m_tr_fd.MatScalaY)
        End Set
    End Property

#Region "posizionamento della vista"
    Public Function Limiti(ByVal dis As WGdiDisegnatore) As G2dRett
        ' The drawing's own limits for this drawer, mapped through m_tr_fd to give the area the
        ' view occupies.
        Dim r As G2dRett = m_cad.Limiti(dis)
        r.Trasforma(m_tr_fd)
        Return r
    End Function

    Public Sub Centra(ByVal dis As WGdiDisegnatore, ByVal p0mm As G2dPunto, ByVal p1mm As G2dPunto, ByVal s As Double)
        Dim rd As G2dRett = m_cad.Limiti(dis)
        ' Fits the drawing limits rd into the page rectangle p0mm–p1mm, centred, using scale
        ' factor s.
        m_tr_fd.ImpRettangoliCen(p0mm, p1mm, rd.PMin, rd.PMax, s)
        ' Recomputes the inverse. Without this step, PuntoFoglio, LunghezzaFoglio, PuntoReale and
        ' LunghezzaReale would use the previous placement.
        m_tr_fd.Inversa(m_tr_df)
    End Sub
    Public Sub Allinea( _
        ByVal dis As WGdiDisegnatore, _
        ByVal p0mm As G2dPunto, ByVal p1mm As G2dPunto, _
        ByVal aor As G2d.AllinOriz, ByVal ave As G2d.AllinVert)
        Dim rd As G2dRett = m_cad.Limiti(dis)
        ' This overload fixes the scale factor at 1. The overload below takes it as s.
        m_tr_fd.ImpRettangoliAll(p0mm, p1mm, rd.PMin, rd.PMax, 1, aor, ave)
        m_tr_fd.Inversa(m_tr_df)
    End Sub
    Public Sub Allinea( _
        ByVal dis As WGdiDisegnatore, _
        ByVal p0mm As G2dPunto, ByVal p1mm As G2dPunto, _
        ByVal aor As G2d.AllinOriz, ByVal ave As G2d.AllinVert, _
        ByVal s As Double)
        Dim rd As G2dRett = m_cad.Limiti(dis)
        m_tr_fd.ImpRettangoliAll(p0mm, p1mm, rd.PMin, rd.PMax, s, aor, ave)
        m_tr_fd.Inversa(m_tr_df)
    End Sub
    Public Sub Ottimizza( _
        ByVal dis As WGdiDisegnatore, _
        ByVal p0mm As G2dPunto, ByVal p1mm As G2dPunto)
        Dim rd As G2dRett = m_cad.Limiti(dis)
        ' Rettangolo takes the drawing corners first and the page rectangle second.
        Rettangolo(rd.PMin, rd.PMax, p0mm, p1mm)
    End Sub
    Public Sub Rettangolo( _
        ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
        ByVal p0mm As G2dPunto, ByVal p1mm As G2dPunto)
        ' ImpRettangoli receives the page rectangle first and the drawing rectangle second, the
        ' reverse of this method's parameter order.
        m_tr_fd.ImpRettangoli(p0mm, p1mm, p0, p1)
        m_tr_fd.Inversa(m_tr_df)
    End Sub
    Public Sub Punto( _
        ByVal p0 As G2dPunto, _
        ByVal p0mm As G2dPunto, ByVal s As Double)
        Dim sx, sy As Double

        ' The sign of each axis in the current inverse sets the sign of the new scale, so a
        ' flipped axis stays flipped. For example, MatScalaY = -0.5 with s = 2 gives sy = -2 and
        ' sx = 2 if MatScalaX is positive.
        If m_tr_df.MatScalaX < 0 Then
            sx = -s
        Else
            sx = s
        End If

        If m_tr_df.MatScalaY < 0 Then
            sy = -s
        Else
            sy = s
        End If
        ' The translation moves p0 onto p0mm. The scale below is centred on p0mm, so after
        ' composing, p0 stays at p0mm and the view is scaled by s around that point.
        m_tr_fd.ImpTrasla(p0mm.x - p0.x, p0mm.y - p0.y)
        ' m_tr_df is used here as scratch to hold the scale. Its signs have already been read
        ' above, and the Inversa call below restores it as the inverse.
        m_tr_df.ImpScala(sx, sy, p0mm.x, p0mm.y)
        m_tr_fd.ComponiPrima(m_tr_df)
        m_tr_fd.Inversa(m_tr_df)
    End Sub

#End Region

    'Disegno
    Public Sub Stampa( _
        ByVal dis As WGdiDisegnatore, _
        ByVal colsf As Color)
        ' Unlike Disegna, Stampa also passes the background colour colsf to the drawing.
        m_cad.EleStampa(dis, m_tr_fd, colsf, m_opz)
    End Sub
    Public Sub Disegna( _
        ByVal dis As WGdiDisegnatore)
        m_cad.EleDisegna(dis, m_tr_fd, m_opz)
    End Sub
    Public Sub DisegnaSelezione( _
        ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal s As Cad.EleStato)
        ' The extra transform tr goes to the drawing together with m_tr_fd and the element state
        ' s.
        m_cad.EleDisegna(dis, m_tr_fd, tr, m_opz, s)
    End Sub
    Public Sub DisegnaNodi( _
        ByVal dis As WGdiDisegnatore, _
        ByVal nbl As CadNodi, ByVal pr As G2dPunto)
        m_cad.NodiDisegna(nbl, pr, dis, m_tr_fd, m_opz)
    End Sub
    Public Sub DisegnaSegmento( _
        ByVal dis As WGdiDisegnatore, _
        ByVal seg As G2dSegmento, ByVal col As Color)
        m_cad.DisegnaSegmento(dis, seg, m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaRetta( _
        ByVal dis As WGdiDisegnatore, _
        ByVal ret As G2dRetta, ByVal col As Color)
        m_cad.DisegnaRetta(dis, ret, m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaArco( _
        ByVal dis As WGdiDisegnatore, _
        ByVal arc As G2dArco, ByVal col As Color)
        m_cad.DisegnaArco(dis, arc, m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaPolilinea( _
        ByVal dis As WGdiDisegnatore, _
        ByVal pol As G2dPolilinea, ByVal col As Color)
        m_cad.DisegnaPolilinea(dis, pol, m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaPoligono( _
        ByVal dis As WGdiDisegnatore, _
        ByVal pol As G2dPoligono, ByVal col As Color)
        m_cad.DisegnaPoligono(dis, pol, m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaCerchio( _
        ByVal dis As WGdiDisegnatore, _
        ByVal cer As G2dCerchio, ByVal col As Color)
        m_cad.DisegnaCerchio(dis, cer, m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaTesto( _
        ByVal dis As WGdiDisegnatore, _
        ByVal p0 As G2dPunto, ByVal s As String, ByVal ang As Double, _
        ByVal all As G2d.Allineamento, ByVal col As Color)
        m_cad.DisegnaTesto(dis, p0, s, ang, all, m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaCasellaTesto( _
        ByVal dis As WGdiDisegnatore, _
        ByVal p0 As G2dPunto, _
        ByVal bas As Double, ByVal alt As Double, ByVal txt As String, ByVal ang As Double, _
        ByVal all As G2d.Allineamento, ByVal ada As Cad.MCAdattamento, ByVal marg As G2d.MarginiRett, _
        ByVal col As Color)
        m_cad.DisegnaCasellaTesto(dis, p0, bas, alt, txt, ang, all, ada, marg, m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaQuota( _
        ByVal dis As WGdiDisegnatore, _
        ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, _
        ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento, _
        ByVal col As Color)
        m_cad.DisegnaQuota(dis, p0, p1, pt, taq, all, m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaQuotaConnessa( _
        ByVal dis As WGdiDisegnatore, _
        ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal s As String, _
        ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal col As Color)
        m_cad.DisegnaQuotaConnessa(dis, pt, pl, pq, s, all, ang, _
            m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaVettore( _
        ByVal dis As WGdiDisegnatore, _
        ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, _
        ByVal all As G2d.Allineamento, ByVal col As Color)
        m_cad.DisegnaVettore(dis, p, v, daco, all, _
            m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaScalaGraduata( _
        ByVal dis As WGdiDisegnatore, _
        ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double, _
        ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double, ByVal v0 As Double, ByVal v1 As Double, _
        ByVal col As Color)
        m_cad.DisegnaScalaGraduata(dis, p0, p1, all, ang, tsg, ps, v0, v1, _
            m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaGradienteTri( _
        ByVal dis As WGdiDisegnatore, _
        ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal col As Color)
        m_cad.DisegnaGradienteTri(dis, pg, cg, m_tr_fd, col, m_opz)
    End Sub
    Public Sub DisegnaGradienteQuad( _
        ByVal dis As WGdiDisegnatore, _
        ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal col As Color)
        m_cad.DisegnaGradienteQuad(dis, pg, cg, m_tr_fd, col, m_opz)
    End Sub
    '
    Public Function PuntoDisegnatoreDaFoglio(ByVal pf As G2dPunto) As G2dPunto
        ' Conversions from page or real units to drawer units all go through the drawing, using
        ' the forward transform m_tr_fd.
        Return m_cad.PuntoDisegnatoreDaFoglio(pf, m_tr_fd)
    End Function
    Public Function LunghezzaDisegnatoreDaFoglio(ByVal lf As Double) As Double
        Return m_cad.LunghezzaDisegnatoreDaFoglio(lf, m_tr_fd)
    End Function
    Public Function PuntoDisegnatoreDaReale(ByVal pr As G2dPunto) As G2dPunto
        Return m_cad.PuntoDisegnatoreDaReale(pr, m_tr_fd)
    End Function
    Public Function LunghezzaDisegnatoreDaReale(ByVal lr As Double) As Double
        Return m_cad.LunghezzaDisegnatoreDaReale(lr, m_tr_fd)
    End Function
    'Disegnatore -> Foglio
    Public Function PuntoFoglio(ByVal pd As G2dPunto) As G2dPunto
        ' Handled locally with the inverse transform, without going through the drawing.
        Return m_tr_df.Trasforma(pd)
    End Function
    Public Function LunghezzaFoglio(ByVal ld As Double) As Double
        Return m_tr_df.Trasforma(ld)
    End Function
    'Reale -> Foglio
    Public Function PuntoFoglioDaReale(ByVal pr As G2dPunto) As G2dPunto
        ' Page and real-unit conversions pass no view transform, so repositioning the view does
        ' not change their results.
        Return m_cad.PuntoFoglioDaReale(pr)
    End Function
    Public Function LunghezzaFoglioDaReale(ByVal lr As Double) As Double
        Return m_cad.LunghezzaFoglioDaReale(lr)
    End Function
    Public Function LunghezzaFoglioDaStile(ByVal ls As Double, ByVal ds As Cad.DimensioniStile) As Double
        Return m_cad.LunghezzaFoglioDaStile(ls, ds)
    End Function
    'Disegnatore -> Reale
    Public Function PuntoReale(ByVal pd As G2dPunto) As G2dPunto
        ' Drawer-to-real conversions hand the drawing the inverse transform m_tr_df.
        Return m_cad.PuntoReale(pd, m_tr_df)
    End Function
    Public Function LunghezzaReale(ByVal ld As Double) As Double
        Return m_cad.LunghezzaReale(ld, m_tr_df)
    End Function
    'Foglio -> Reale
    Public Function PuntoRealeDaFoglio(ByVal pf As G2dPunto) As G2dPunto
        Return m_cad.PuntoRealeDaFoglio(pf)
    End Function
    Public Function LunghezzaRealeDaFoglio(ByVal lf As Double) As Double
        Return m_cad.LunghezzaRealeDaFoglio(lf)
    End Function
    Public Function LunghezzaRealeDaStile(ByVal ls As Double, ByVal ds As Cad.DimensioniStile) As Double
        Return m_cad.LunghezzaRealeDaStile(ls, ds)
    End Function

    '
    Private Sub Imposta(ByVal dxmm As Double, ByVal dymm As Double, ByVal sx As Double, ByVal sy As Double)
        ' m_tr_df temporarily holds a scale-only transform. m_tr_fd is set to the translation and
        ' then composed with that scale, and the final Inversa call overwrites the scratch value
        ' with the true inverse.
        m_tr_df.ImpScala(sx, sy)
        m_tr_fd.ImpTrasla(dxmm, dymm)
        m_tr_fd.ComponiSeconda(m_tr_df)
        m_tr_fd.Inversa(m_tr_df)
    End Sub
    '
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As CadVista
        ' MemberwiseClone shares m_cad with the original. Both transforms and the options are then
        ' cloned, so repositioning the copy or changing its options leaves the original
        ' unaffected.
        Dim c As CadVista = DirectCast(Me.MemberwiseClone(), CadVista)
        c.m_tr_fd = Me.m_tr_fd.Clone()
        c.m_tr_df = Me.m_tr_df.Clone()
        '
        c.m_opz = Me.m_opz.Clone
        '
        Return c
    End Function
End Class
