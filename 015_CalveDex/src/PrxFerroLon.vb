' Shows one database element, indexed by m_pfer, as a thick segment between its two stored end
' points, shifted vertically by m_dy. The segment is copied into m_stmp when the object is built.
' Drawing, bounds and control points work on that copy, while distance is measured from the
' database coordinates. Moving a control point with pdef set writes the new end back into the
' database, so the database is the lasting store and m_stmp a working copy. Rotation, translation,
' intersection, projection, style and color editing are all disabled.
Imports MideVan
Imports MideVan.Cad

Friend Class PrxFerroLon
  Inherits CadElemento

  ' Strutture temporanee condivise da tutte le istanze della classe
  '-----------------------------------------------------------------------
  Private Shared m_sttrco As CadStileTratto = New CadStileTratto()

  ''' <summary>
  ''' Read for distance and style on every call, and written when a control point is committed.
  ''' </summary>
  Private m_db As DBTravPrec  ' databas
  ''' <summary>
  ''' Index into the fr2 arrays; it is also the number shown by Nome and InfoStringa.
  ''' </summary>
  Private m_pfer As Integer   ' punt. ferro

  ''' <summary>
  ''' Added to stored Y values when points are built, and subtracted again when edited points are
  ''' written back.
  ''' </summary>
  Protected m_dy As Double       ' offset Y insediamento
  ''' <summary>
  ''' Working copy of the end points in drawing coordinates; control-point edits change it at once,
  ''' even when they are not committed.
  ''' </summary>
  Private m_stmp As G2dSegmento  ' segmento temporaneo

  Friend Sub New(ByVal db As DBTravPrec, ByVal pfer As Integer, ByVal dy As Double)
    m_db = db
    m_pfer = pfer
    m_dy = dy

    Dim segstmp0 As New G2dSegmento( _
            New G2dPunto(m_db.fr2_Xfe1(m_pfer), m_db.fr2_Yfe1(m_pfer) + m_dy), _
            New G2dPunto(m_db.fr2_Xfe2(m_pfer), m_db.fr2_Yfe2(m_pfer) + m_dy))
    m_stmp = segstmp0
  End Sub

  Friend ReadOnly Property DataBase() As DBTravPrec
    Get
      Return m_db
    End Get
  End Property

  Friend ReadOnly Property Puntatore() As Integer
    Get
      Return m_pfer
    End Get
  End Property

  '--------------------------------------------------------------------------------------
  Private Sub CadImpostaStili(ByVal er As Boolean)
    Dim spe As Single
    Dim x0, x1 As Double
    ' x0 and x1 give the x extent the thickness is scaled against, so the segment stays
    ' proportional to that extent.
    m_db.ln3_estremi_x_intera_trave(x0, x1)

    ' Thickness is global double parameter 30 times the extent: with 0.002 and an extent of 500,
    ' the segment is 1 unit thick.
    spe = CSng(g_dp.ParGlo(0).ParDouble(30) * (x1 - x0))
    m_sttrco.DimensioniStile = DimensioniStile.DimensioniReali
    m_sttrco.Tratto.Spessore = spe

    m_sttrco.UsaRiempimento = True
    m_sttrco.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
    ' When fr2_attivo equals 1, the segment is solid and filled with global color parameter 10;
    ' any other value gives a dashed, light gray segment.
    If m_db.fr2_attivo(m_pfer) = 1 Then
      m_sttrco.Tratto.Tratteggio = New Single() {}
      m_sttrco.Riempimento.Colore = g_dp.ParGlo(0).ParColor(10)
    Else
      ' Dash and gap follow the thickness at 10 and 5 times it: with thickness 1 the pattern is 10
      ' on, 5 off.
      m_sttrco.Tratto.Tratteggio = New Single() {10 * spe, 5 * spe}
      m_sttrco.Riempimento.Colore = Color.LightGray
    End If
  End Sub

  '--------------------------------------------------------------------------------------
  Private Function CadDistanza( _
    ByVal p0 As G2dPunto, _
    ByVal dis As WGdiDisegnatore, _
    ByVal tr_rf As G2dTrasf, _
    ByVal ist As CadInsStili _
  ) As Double

    ' Distance uses the database ends, not m_stmp, so during an uncommitted edit it reflects the
    ' stored position.
    Dim p1 As G2dPunto = New G2dPunto(m_db.fr2_Xfe1(m_pfer), m_db.fr2_Yfe1(m_pfer) + m_dy)
    Dim p2 As G2dPunto = New G2dPunto(m_db.fr2_Xfe2(m_pfer), m_db.fr2_Yfe2(m_pfer) + m_dy)
    ' Both ends are taken through tr_rf into the space p0 is given in before measuring.
    p1 = tr_rf.Trasforma(p1)
    p2 = tr_rf.Trasforma(p2)
    Return Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, p1, p2))
  End Function

  '--------------------------------------------------------------------------------------
  Private Function CadInfoStringa() As String
    Const FMT As String = _
            "|pfer={0}|"
    Return String.Format(FMT, m_pfer)
  End Function

  '--------------------------------------------------------------------------------------
  Private Sub CadDisegnaElemento( _
                    ByVal dis As WGdiDisegnatore, _
                    ByVal tr_rf As G2dTrasf, _
                    ByVal tr_fd As G2dTrasf, _
                    ByVal ist As CadInsStili, _
                    ByVal opzd As OpzDisegno _
                  )
    ' The shared style is reset right before drawing because another instance may have changed it
    ' since.
    CadImpostaStili(False)
    Cad.DisegnaSegmento(dis, m_stmp, tr_rf, tr_fd, Color.Black, m_sttrco, opzd)
  End Sub

  '--------------------------------------------------------------------------------------
  Private Function CadHaLimiti(ByVal fog As Boolean) As Boolean
    ' The segment always has bounds, whatever fog is.
    Return True
  End Function

  '--------------------------------------------------------------------------------------
  Private Function CadLimiti() As G2dRett
    ' Bounds come from the working copy, so they follow uncommitted control-point moves.
    Return m_stmp.Limiti()
  End Function

  '--------------------------------------------------------------------------------------
  Private Function CadLimiti( _
                    ByVal dis As WGdiDisegnatore, _
                    ByVal tr_rf As G2dTrasf, _
                    ByVal ist As CadInsStili _
                  ) As G2dRett
    Dim r As G2dRett = CadLimiti()
    r.Trasforma(tr_rf)
    Return r
  End Function

  '--------------------------------------------------------------------------------------
  Public Function CadPcNum() As Integer
    ' Two control points: the segment start at index 0 and the end at index 1.
    Return 2
  End Function

  '--------------------------------------------------------------------------------------
  Private ReadOnly Property CadPcVal(ByVal i As Integer) As G2dPunto
    Get
      Select Case i
        Case 0 : Return m_stmp.p0
        Case 1 : Return m_stmp.p1
        ' Any other index yields the zero point rather than failing.
        Case Else : Return G2dPunto.Zero
      End Select
    End Get
  End Property

  '--------------------------------------------------------------------------------------
  Private Function CadPcImposta( _
                    ByVal i As Integer, _
                    ByVal pc As G2dPunto, _
                    ByVal pdef As Boolean _
                  ) As Boolean
    ' The working copy always moves, which gives live feedback while dragging.
    Select Case i
      Case 0 : m_stmp.p0 = pc
      Case 1 : m_stmp.p1 = pc
    End Select
    ' Only a definitive placement is stored: coordinates are rounded to two decimals, with
    ' Math.Round taking halves to even by default, and Y is shifted back by m_dy. With m_dy 50, pc
    ' (123.456, 57.891) is stored as 123.46 and 7.89.
    If pdef Then
      Select Case i
        Case 0
          m_db.fr2_Xfe1(m_pfer) = Math.Round(pc.x, 2)
          m_db.fr2_Yfe1(m_pfer) = Math.Round(pc.y - m_dy, 2)
        Case 1
          m_db.fr2_Xfe2(m_pfer) = Math.Round(pc.x, 2)
          m_db.fr2_Yfe2(m_pfer) = Math.Round(pc.y - m_dy, 2)
      End Select
    End If
    ' Reports success for every index, including ones that change nothing.
    Return True
  End Function

  '*** CadElemento ***
  Public Overrides Property Colore() As System.Drawing.Color
    Get
      ' Color is fixed to black; assigning it has no effect.
      Return Color.Black
    End Get
    Set(ByVal value As Color)
    End Set
  End Property

  '*** CadElemento ***
  Public Overrides Property Allineamento() As G2d.Allineamento
    Get
      ' Alignment is fixed to centered; assigning it has no effect.
      Return G2d.Allineamento.Centrato
    End Get
    Set(ByVal value As G2d.Allineamento)
    End Set
  End Property

  '--------------------------------------------------------------------------------------
  Public Overrides ReadOnly Property Nome() As String
    Get
      Return String.Format("Ferro {0}", m_pfer)
    End Get
  End Property

  '--------------------------------------------------------------------------------------
  Public Overrides ReadOnly Property InfoStringa() As String
    Get
      Return CadInfoStringa()
    End Get
  End Property

  '--------------------------------------------------------------------------------------
  Public Overrides Function InfoStringaPunto( _
                          ByRef pf As G2dPunto, _
                          ByVal dis As WGdiDisegnatore, _
                          ByVal tr_rf As G2dTrasf, _
                          ByVal ist As CadInsStili _
                        ) As String
    ' pf is left where it is, and the text is the same as InfoStringa.
    Return CadInfoStringa()
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
    Get
      Return CadHaLimiti(fog)
    End Get
  End Property

  '*** CadElemento ***
  Public Overrides Function StileUsa(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer) As Boolean
    ' No indexed style is used, so the substitution and assignment below do nothing.
    Return False
  End Function

  '*** CadElemento ***
  Public Overrides Sub StileSostituisci( _
                         ByVal ts As CadStile.TipologiaStile, _
                         ByVal ind As Integer, _
                         ByVal ind_nuovo As Integer _
                       )
  End Sub

  '*** CadElemento ***
  Public Overrides Sub StileAssegna( _
                         ByVal ts As CadStile.TipologiaStile, _
                         ByVal ind As Integer _
                       )
  End Sub
  '--------------------------------------------------------------------------------------
  Public Overrides ReadOnly Property PtRot() As G2dPunto
    Get
      ' No rotation point: it is reported inactive, and setting one is refused.
      Return G2dPunto.Zero
    End Get
  End Property

  '--------------------------------------------------------------------------------------
  Public Overrides ReadOnly Property PtRotAttivo() As Boolean
    Get
      Return False
    End Get
  End Property

  '--------------------------------------------------------------------------------------
  Public Overrides Function PtRotImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
    Return False
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides ReadOnly Property PtTra() As G2dPunto
    Get
      ' No translation point either; it is reported inactive, and setting one is refused.
      Return G2dPunto.Zero
    End Get
  End Property

  '--------------------------------------------------------------------------------------
  Public Overrides ReadOnly Property PtTraAttivo() As Boolean
    Get
      Return False
    End Get
  End Property

  '--------------------------------------------------------------------------------------
  Public Overrides Function PtTraImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
    Return False
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides ReadOnly Property PcNum() As Integer
    Get
      Return CadPcNum()
    End Get
  End Property

  '--------------------------------------------------------------------------------------
  Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
    Get
      Return CadPcVal(i)
    End Get
  End Property

  '--------------------------------------------------------------------------------------
  Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
    Return CadPcImposta(i, pc, pdef)
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Function Limiti() As G2dRett
    Return CadLimiti()
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Function Limiti( _
                    ByVal dis As WGdiDisegnatore, _
                    ByVal tr_rf As G2dTrasf, _
                    ByVal ist As CadInsStili _
                  ) As G2dRett
    Return CadLimiti(dis, tr_rf, ist)
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
    ' Every intersection query reports no crossing and zero points.
    Return False
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
    Return 0
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
    Return False
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
    Return 0
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Function Interseca( _
                    ByVal p0 As G2dPunto, _
                    ByVal p1 As G2dPunto, _
                    ByVal dis As WGdiDisegnatore, _
                    ByVal tr As G2dTrasf, _
                    ByVal ist As CadInsStili _
                  ) As Boolean
    Return False
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Function Interseca( _
                    ByVal p0 As G2dPunto, _
                    ByVal p1 As G2dPunto, _
                    ByVal ip As G2dInsPunti, _
                    ByVal dis As WGdiDisegnatore, _
                    ByVal tr As G2dTrasf, _
                    ByVal ist As CadInsStili _
                  ) As Integer
    Return 0
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Function Distanza( _
                    ByVal p0 As G2dPunto, _
                    ByVal dis As WGdiDisegnatore, _
                    ByVal tr As G2dTrasf, _
                    ByVal ist As CadInsStili _
                  ) As Double
    Return CadDistanza(p0, dis, tr, ist)
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
    ' Projection is not offered; ppr is left unchanged.
    Return False
  End Function

  '--------------------------------------------------------------------------------------
  Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
  End Sub

  '--------------------------------------------------------------------------------------
  Protected Overrides Sub DisegnaElemento( _
                    ByVal dis As WGdiDisegnatore, _
                    ByVal tr_rf As G2dTrasf, _
                    ByVal tr_fd As G2dTrasf, _
                    ByVal ist As CadInsStili, _
                    ByVal opzd As OpzDisegno _
                  )
    CadDisegnaElemento(dis, tr_rf, tr_fd, ist, opzd)
  End Sub

  '--------------------------------------------------------------------------------------
  Public Overrides Function Clone() As CadElemento
    ' The copy is rebuilt from the database, so moves made on m_stmp without pdef are not carried
    ' over.
    Return New PrxFerroLon(m_db, m_pfer, m_dy)
  End Function

End Class
