' Draws one stress diagram for a given step, load case and stress type inside the PrxDiagBase
' frame, and answers hit tests and info queries for it. Drawing lays out the contour and title
' first. It then scales values from the range found by MinMax into the diagram height m_ald, and
' plots limit areas, limit segments and the selected stress polylines. Distanza and
' InfoStringaPunto both measure a point against the stress polylines and the limit segments and
' keep the closer one. ControllaDiag gates everything: when it fails, only the contour and a title
' marked as undefined are drawn.
Imports MideVan
Imports MideVan.Cad


Friend Class PrxDiagTens
  Inherits PrxDiagBase

  ''' <summary>
  ''' Step index, load case, stress type and diagram options are fixed at construction; every title,
  ''' geometry and range query forwards them to the database helpers, and Clone passes them on
  ''' unchanged.
  ''' </summary>
  Private m_pstep As Integer
  Private m_tcas As TipoCaso
  Private m_tten As TipoDiagrammaTensione
  Private m_odia As OpzDiagrammi

  '----------------------------------------------------------------------------------------------------
  Friend Sub New(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal tten As TipoDiagrammaTensione, _
                 ByVal odia As OpzDiagrammi, ByVal alt As Double, ByVal ald As Double, ByVal dispr As Boolean, ByVal dy As Double)
    ' Clone passes m_alt, m_ald, m_dispr and m_dy back in this same order, so these base values
    ' round-trip through a copy.
    MyBase.New(db, alt, ald, dispr, dy)
    m_pstep = pstep
    m_tcas = tcas
    m_tten = tten
    m_odia = odia
  End Sub

  '----------------------------------------------------------------------------------------------------
  Friend ReadOnly Property IndiceStep() As Integer
    Get
      Return m_pstep
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------
  Friend ReadOnly Property TipologiaCaso() As TipoCaso
    Get
      Return m_tcas
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------
  Friend ReadOnly Property TipoTensione() As TipoDiagrammaTensione
    Get
      Return m_tten
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------
  Friend Overloads Function TitoloDiag(ByVal abbr As Boolean) As String
    ' Short title built from the stress type alone; the drawing uses it when the diagram is
    ' undefined and no range is known.
    Return m_db.ve3_diag_titolo_(m_tten, abbr)
  End Function

  '----------------------------------------------------------------------------------------------------
  Friend Overloads Function TitoloDiag(ByVal abbr As Boolean, ByVal amin As Double, ByVal amax As Double) As String
    ' Full title that also carries step, case and the range amin..amax, which the drawing takes
    ' from MinMax before calling this.
    Return m_db.ve3_diag_titolo_(m_tten, m_pstep, m_tcas, abbr, amin, amax)
  End Function

  '----------------------------------------------------------------------------------------------------
  Friend Function PolilineaDiagTens(ByVal ind As Integer, ByVal ipos As Integer) As G2dPolilinea
    ' Polyline for series ind and position ipos, computed with this diagram's stress type, step
    ' and case.
    Return CadPolilineaDiagTens(m_tten, m_pstep, m_tcas, ind, ipos)
  End Function

  '----------------------------------------------------------------------------------------------------
  Friend Function SegmentoDiagTensLim(ByVal ind As Integer) As G2dSegmento
    Return CadSegmentoDiagTensLim(m_tten, m_pstep, m_tcas, ind)
  End Function

#Region "Metodi PrxNodo da Override Obbligatorio"

  '----------------------------------------------------------------------------------------------------
  Private Sub CadDisegnaElemento( _
    ByVal dis As WGdiDisegnatore, _
    ByVal tr_rf As G2dTrasf, _
    ByVal tr_fd As G2dTrasf, _
    ByVal ist As CadInsStili, _
    ByVal opzd As OpzDisegno _
  )
    ' Contour and limit-area polygons are drawn in black; stress polylines and limit segments get
    ' their own colors below.
    Dim colcnt As System.Drawing.Color = Drawing.Color.Black
    Dim ok_dg As Boolean = ControllaDiag()
    Dim amin, amax As Double
    Dim yt, yb As Double
    Dim pt, pb As G2dPunto
    ' pt and pb are passed in and then used as the diagram's corner points: their horizontal gap
    ' pb.x - pt.x sizes every style set up below, and pt.y anchors the red fallback line.
    CadPuntiBase(pt, pb)

    Dim st0 As New CadStileTratto
    Dim sr0 As New CadStileRetino
    CadImpostaStileContorno(pb.x - pt.x, st0, sr0)

    Dim stsl As New CadStileTratto
    CadImpostaStileDiagSoll(pb.x - pt.x, stsl)
    Dim strs As New CadStileTratto
    CadImpostaStileDiagRes(pb.x - pt.x, strs)

    Dim ste As New CadStileTesto
    CadImpostaStileEtichetta(pb.x - pt.x, ste)

    Dim stal As New CadStileTratto
    Dim sral As New CadStileRetino
    CadImpostaStileAreaTensLim(m_tten, pb.x - pt.x, stal, sral)

    ' InvertiDiag is always False in this class, so the plotting helpers never receive an inverted
    ' orientation.
    Dim inv As Boolean = InvertiDiag()
    Dim plin As New G2dPoligono(4)
    CadContornoDiag(plin, pt, pb)
    Cad.DisegnaPoligono(dis, plin, tr_rf, tr_fd, colcnt, st0, sr0, opzd)

    ' yt and yb receive the full range, which is the stress values widened by any limit values,
    ' while amin and amax keep the stress-only range shown in the title.
    yt = 0 : yb = 0 : amin = 0 : amax = 0
    MinMax(ok_dg, yt, yb, amin, amax)
    If ok_dg Then
      CadDisegnaTitolo(TitoloDiag(True, amin, amax), dis, tr_rf, tr_fd, opzd)
    Else
      CadDisegnaTitolo(TitoloDiag(True) & " - NON DEFINITO", dis, tr_rf, tr_fd, opzd)
    End If
    ' Nothing more to draw when resultant stresses are off and no stress series is selected.
    If Not m_odia.TenRes(m_tten, m_tcas) AndAlso m_odia.TenSollNessuno(m_tten, m_tcas) Then Exit Sub

    If ok_dg Then
      Dim sgl As New G2dSegmento, pol As New G2dPoligono(4)
      Dim rapp As Double
      ' Scaling needs a non-empty range; yt equal to yb, for example when every value is zero,
      ' would divide by zero, so that case draws the red line instead.
      If (yt < yb) Then
        ' Scale from stress units to drawing height: with m_ald 40 and a range from -8 to 10, rapp
        ' is 40 / 18, about 2.22.
        rapp = m_ald / (yb - yt)
        '----------------------------------------
        If m_odia.TenRes(m_tten, m_tcas) Then
          ' Filled limit areas appear only when global boolean parameter 10 is set, while the
          ' limit segments below are drawn whenever resultant stresses are on.
          If g_dp.ParGlo(0).ParBoolean(10) Then
            ' Area tens soll
            If CadPoligonoDiagTensLim(pol, m_tten, m_pstep, m_tcas, 0, pt, pb, inv, rapp, yt, yb) Then
              Cad.DisegnaPoligono(dis, pol, tr_rf, tr_fd, colcnt, stal, sral, opzd)
            End If
            If CadPoligonoDiagTensLim(pol, m_tten, m_pstep, m_tcas, 1, pt, pb, inv, rapp, yt, yb) Then
              Cad.DisegnaPoligono(dis, pol, tr_rf, tr_fd, colcnt, stal, sral, opzd)
            End If
          End If
          ' Limiti tens res
          If CadSegmentoDiagTensLim(sgl, m_tten, m_pstep, m_tcas, 0, pt, pb, inv, rapp, yt, yb) Then
            Cad.DisegnaSegmento(dis, sgl, tr_rf, tr_fd, m_db.ve3_colore_tenslim_(m_tten, False), strs, opzd)
          End If
          If CadSegmentoDiagTensLim(sgl, m_tten, m_pstep, m_tcas, 1, pt, pb, inv, rapp, yt, yb) Then
            Cad.DisegnaSegmento(dis, sgl, tr_rf, tr_fd, m_db.ve3_colore_tenslim_(m_tten, False), strs, opzd)
          End If
        End If
        ' Up to six series, i in 0..1 and j in 0..2, each drawn only if the options select it; the
        ' line color depends only on j, while the second color always comes from global color
        ' parameter 33.
        For i As Integer = 0 To 1
          For j As Integer = 0 To 2
            If m_odia.TenSollIndice(m_tten, m_tcas, i, j) Then
              Dim clr As System.Drawing.Color
              Dim cln As System.Drawing.Color = m_db.ve3_colore_tens_(m_tten, j)
              clr = g_dp.ParGlo(0).ParColor(33)
              CadDisegnaPolilineaTen(dis, m_tten, m_pstep, m_tcas, i, j, pt, pb, inv, rapp, yt, yb, tr_rf, tr_fd, cln, clr, stsl, opzd)
            End If
          Next
        Next
        ' Zero line and progressive markers are drawn after the curves, so they are painted over
        ' them.
        CadDisegnaLineaZero(yt, yb, rapp, inv, dis, tr_rf, tr_fd, opzd)
        CadDisegnaProgressiveVer(dis, tr_rf, tr_fd, opzd)
      Else
        ' Linea rossa
        Dim sgr As New G2dSegmento
        ' Fallback for an empty range: a red horizontal line at mid height, from the first to the
        ' last progressive value.
        sgr = New G2dSegmento( _
                 New G2dPunto(m_db.ve2_progre(0), _
                        pt.y + 0.5 * m_ald), New G2dPunto(m_db.ve2_progre(m_db.ve2_nropro - 1), pt.y + 0.5 * m_ald) _
               )
        Cad.DisegnaSegmento(dis, sgr, tr_rf, tr_fd, Drawing.Color.Red, stsl, opzd)
      End If
    End If
  End Sub

  '----------------------------------------------------------------------------------------------------
  Private Function CadDistanza( _
    ByVal p0 As G2dPunto, _
    ByVal dis As WGdiDisegnatore, _
    ByVal tr_rf As G2dTrasf, _
    ByVal ist As CadInsStili _
  ) As Double
    Dim ok_dg As Boolean = ControllaDiag()

    ' Polyline candidate: indices start at -1, meaning no hit, and the distance starts at positive
    ' infinity, so an empty search never wins the Math.Min below.
    Dim npolp As Integer = -1
    Dim nptip As Integer = -1
    Dim ncorp As Integer = -1
    Dim drcor As Double = Double.PositiveInfinity
    Dim ptcor As G2dPunto = p0

    ' Limit-segment candidate, initialised the same way.
    Dim npols As Integer = -1
    Dim ncors As Integer = -1
    Dim drsol As Double = Double.PositiveInfinity
    Dim ptsol As G2dPunto = p0

    CadDistanzaPoliTens(ok_dg, m_tten, m_pstep, m_tcas, m_odia, p0, tr_rf, npolp, nptip, ncorp, drcor, ptcor)
    CadDistanzaSegTensLim(ok_dg, m_tten, m_pstep, m_tcas, p0, tr_rf, npols, ncors, drsol, ptsol)

    ' If neither search finds anything, the result stays positive infinity.
    Return Math.Min(drcor, drsol)
  End Function

  '----------------------------------------------------------------------------------------------------
  Private Function CadInfoStringa() As String
    ' Describes the diagram settings as pipe-delimited key=value pairs.
    Const FMT As String = _
            "|tipodiag=ten|pstep={0}|tcas={1}|tten={2}|alt={3}|ald={4}|dy={5}|"
    Return String.Format(FMT, m_pstep, m_tcas, m_tten, m_alt, m_ald, m_dy)
  End Function

  '----------------------------------------------------------------------------------------------------
  Private Function CadInfoStringa(ByRef pf As G2dPunto, ByVal tr_rf As G2dTrasf) As String
    Const FMT1 As String = "|tdgr={0}|idgr={1}|ppro={2}|"
    Const FMT2 As String = "|tdgr={0}|idgr={1}|ipos={2}|ppro={3}|"

    Dim ok_dg As Boolean = ControllaDiag()

    Dim npolp As Integer = -1
    Dim nptip As Integer = -1
    Dim ncorp As Integer = -1
    Dim drcor As Double = Double.PositiveInfinity
    Dim ptcor As G2dPunto = pf

    Dim npols As Integer = -1
    Dim ncors As Integer = -1
    Dim drsol As Double = Double.PositiveInfinity
    Dim ptsol As G2dPunto = pf

    CadDistanzaPoliTens(ok_dg, m_tten, m_pstep, m_tcas, m_odia, pf, tr_rf, npolp, nptip, ncorp, drcor, ptcor)
    CadDistanzaSegTensLim(ok_dg, m_tten, m_pstep, m_tcas, pf, tr_rf, npols, ncors, drsol, ptsol)

    ' The limit segment wins only when strictly closer; a tie goes to the stress polyline.
    If (drcor > drsol) Then
      ' If the winning candidate has no valid indices, an empty string is returned and pf stays
      ' untouched; the other candidate is not tried.
      If (npols >= 0 AndAlso ncors >= 0) Then
        ' pf moves onto the hit point; tdgr 1 marks a limit segment, followed by npols and ncors.
        pf = ptsol
        Return String.Format(FMT1, 1, npols, ncors)
      End If
    Else
      If (npolp >= 0 AndAlso ncorp >= 0) Then
        pf = ptcor
        ' tdgr 0 marks a stress polyline, followed by npolp, nptip and ncorp.
        Return String.Format(FMT2, 0, npolp, nptip, ncorp)
      End If
    End If
    Return String.Empty
  End Function

  '----------------------------------------------------------------------------------------------------
  Private Overloads Sub MinMax(ByVal dgok As Boolean, ByRef dmin As Double, ByRef dmax As Double, _
                       ByRef amin As Double, ByRef amax As Double)
    ' All outputs start at zero, so an invalid diagram yields a 0..0 range.
    dmin = 0 : dmax = 0
    amin = 0 : amax = 0
    If Not dgok Then Exit Sub

    Dim ok As Boolean = m_db.ve3_minmax_tens(m_tten, m_pstep, m_tcas, m_odia, amin, amax)
    Dim oksinf As Boolean = False
    Dim ok_sup As Boolean = False
    ' Limit values take part only when resultant stresses are enabled.
    If m_odia.TenRes(m_tten, m_tcas) Then
      oksinf = m_db.ve3_esiste_tenslim_(m_tten, m_tcas, 0)
      ok_sup = m_db.ve3_esiste_tenslim_(m_tten, m_tcas, 1)
    End If
    ' With stress values, the range widens to include each existing limit: stresses -5..3 with
    ' limits -8 and 10 give dmin -8 and dmax 10.
    If ok Then
      If oksinf Then
        dmin = Math.Min(amin, m_db.ve3_valore_tenslim_(m_tten, m_pstep, m_tcas, 0))
      Else
        dmin = amin
      End If
      If ok_sup Then
        dmax = Math.Max(amax, m_db.ve3_valore_tenslim_(m_tten, m_pstep, m_tcas, 1))
      Else
        dmax = amax
      End If
    Else
      ' Without stress values, the range comes from the limits alone; if only one limit exists,
      ' both ends equal it, and the drawing shows that empty range as the red line.
      If oksinf Then
        dmin = m_db.ve3_valore_tenslim_(m_tten, m_pstep, m_tcas, 0)
      ElseIf ok_sup Then
        dmin = m_db.ve3_valore_tenslim_(m_tten, m_pstep, m_tcas, 1)
      End If
      If ok_sup Then
        dmax = m_db.ve3_valore_tenslim_(m_tten, m_pstep, m_tcas, 1)
      ElseIf oksinf Then
        dmax = m_db.ve3_valore_tenslim_(m_tten, m_pstep, m_tcas, 0)
      End If
    End If
  End Sub

#End Region

#Region "Metodi Da Ridefinire in PrxDiagBase"

  '****************************************************************************************************
  ' Questi metodi devono essere ridefiniti per adeguarli alla specifica classe concreta
  '****************************************************************************************************

  '----------------------------------------------------------------------------------------------------
  Friend Overrides Function ControllaDiag() As Boolean
    ' Drawable only with a positive height, a positive value in each of the three counts checked,
    ' and a non-negative combination type for the case.
    If m_ald <= 0 OrElse _
       m_db.cd2_nrodgr <= 0 OrElse _
       m_db.so2_nropro <= 0 OrElse _
       m_db.ve2_nropro <= 0 OrElse m_db.ve3_tipocomb_caso_(m_tcas) < 0 Then Return False
    Return True
  End Function

  '----------------------------------------------------------------------------------------------------
  Friend Overrides Function InvertiDiag() As Boolean
    ' Stress diagrams are never drawn inverted.
    Return False
  End Function

  '----------------------------------------------------------------------------------------------------
  Friend Overrides Sub MinMax(ByVal dgok As Boolean, ByRef dmin As Double, ByRef dmax As Double)
    Dim amin, amax As Double
    ' Base-class form: computes the same range and discards the stress-only extremes.
    MinMax(dgok, dmin, dmax, amin, amax)
  End Sub

#End Region

#Region "Metodi Override Obbligatori PrxDiagBase"

  '----------------------------------------------------------------------------------------------------
  Public Overrides ReadOnly Property InfoStringa() As String
    Get
      Return CadInfoStringa()
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------
  Public Overrides Function InfoStringaPunto( _
    ByRef pf As G2dPunto, _
    ByVal dis As WGdiDisegnatore, _
    ByVal tr_rf As G2dTrasf, _
    ByVal ist As CadInsStili _
  ) As String
    ' pf may be moved onto the nearest hit point.
    Return CadInfoStringa(pf, tr_rf)
  End Function

  '----------------------------------------------------------------------------------------------------
  Public Overrides Function Distanza( _
    ByVal p0 As G2dPunto, _
    ByVal dis As WGdiDisegnatore, _
    ByVal tr As G2dTrasf, _
    ByVal ist As CadInsStili _
  ) As Double
    Return CadDistanza(p0, dis, tr, ist)
  End Function

  '----------------------------------------------------------------------------------------------------
  Protected Overrides Sub DisegnaElemento( _
    ByVal dis As WGdiDisegnatore, _
    ByVal tr_rf As G2dTrasf, _
    ByVal tr_fd As G2dTrasf, _
    ByVal ist As CadInsStili, _
    ByVal opzd As OpzDisegno _
  )
    CadDisegnaElemento(dis, tr_rf, tr_fd, ist, opzd)
  End Sub

  '----------------------------------------------------------------------------------------------------
  Public Overrides Function Clone() As CadElemento
    ' Rebuilds an equivalent diagram from the same database and settings.
    Return New PrxDiagTens(m_db, m_pstep, m_tcas, m_tten, m_odia, m_alt, m_ald, m_dispr, m_dy)
  End Function

#End Region

End Class
