' Builds the output data for a wedge made of layers. One routine starts at a point and follows a
' search ray to find the nearest crossing with the ground profile or with the boundary line of an
' adjacent layer. Strip and cantilever records cut their outline polygon with each layer boundary
' after the first, and with the water line when it is active, before their pieces are completed.
' Each piece becomes a polygon record, and two comparers order these records by centroid height or
' by distance from a point. Calcola must fill the outline and its vertex-index array before the
' corner properties or ContieneCarico are read, because the default constructors leave that array
' empty.
Imports Ebr.Library
Imports IS_Risorse.Utility

Imports System.Xml.Serialization
Imports MideVan.Base
Imports MideVan.Base.Extra
Imports MideVan.Extra

Partial Public NotInheritable Class GeoMuroSpintaCuneo
  Implements IErrAutoDiagnosi

#Region "Classi di output"

  Partial Public NotInheritable Class DatiSuperficieScivolamento

    ''' <summary>
    ''' Finds the next point of the slip surface starting from pft in layer istr, following the ray
    ''' direction that osp gives for the layer's Fi. It returns the point in int_pt. int_stp is the
    ''' layer the segment runs through. int_ste is the layer entered, or -1 when the ground is
    ''' reached. int_it is the ground-profile index from IntersecaProfiloTerrenoConRaggio, or 0 when
    ''' a layer line is hit. Which case runs depends on whether pft lies within prec of the current
    ''' layer's start line or of the next layer's start line.
    ''' </summary>
    Private Sub CalcolaSuperficieScivolamentoTratto(ByVal dpro As GeoMuroSpintaCuneo.DatiProfili, _
                                                    ByVal str_ds As List(Of GeoMuroSpintaCuneo.DatiStrato), _
                                                    ByVal pft As G2dPunto, _
                                                    ByVal istr As Integer, _
                                                    ByVal osp As GeoMuroSpintaCuneo.OpzioniSpinta, _
                                                    ByRef int_pt As G2dPunto, _
                                                    ByRef int_stp As Integer, _
                                                    ByRef int_ste As Integer, _
                                                    ByRef int_it As Integer, _
                                                    ByVal prec As Double)
      Dim pit_a As G2dPunto
      Dim iit_a As Integer

      'Deafult
      int_it = -3
      ' Outputs are reset before any case runs, so values left over from the caller are never
      ' passed back.
      int_stp = -1
      int_ste = -1
      int_pt = G2dPunto.Zero

      'Distanza punto da inizio striscia attuale
      Dim indsp As Integer
      Dim di As Double = Double.MaxValue
      ' Layer 0 has no upper boundary line here, so the start distance is measured to the ground
      ' profile instead; indsp is not read afterwards.
      If istr = 0 Then
        GeoMuroSpintaCuneo.DistanzaPuntoDaProfiloTerreno(dpro.ProfiloTerrenoCalcolo, pft, di, indsp)
      Else
        di = G2d.DistanzaPuntoRetta(pft, str_ds(istr).PuntoStrato, str_ds(istr).VettoreStrato)
        indsp = 0
      End If

      'Distanza punto da fine striscia attuale
      Dim df As Double = Double.MaxValue
      ' For the last layer there is no next boundary, so df stays Double.MaxValue and only case 1
      ' or case 2 can be chosen.
      If istr < str_ds.Count - 1 Then
        'Distanza punto da inizio striscia succ
        df = G2d.DistanzaPuntoRetta(pft, str_ds(istr + 1).PuntoStrato, str_ds(istr + 1).VettoreStrato)
      End If

      'Versore ricerca superficie
      Dim vrs As G2dVettore = osp.VersoreSuperficie(str_ds(istr).Fi)

      'Intersezioni con raggio di ricerca superficie
      If ((di > prec) AndAlso (df > prec)) OrElse ((di < prec) AndAlso (df < prec)) Then
        '1) Intersezioni strato corrente

        '1.1) Inizio strato precedente con raggio
        Dim iisp As Integer = -1                                              'indice stato intersecato precedente
        Dim pisp As G2dPunto = G2dPunto.Zero                                  'punto intersezione strato precedente
        ' The current layer's start line is tested only below layer 0, whose top is the ground
        ' profile itself.
        If istr > 0 Then
          If G2d.IntersecaRaggioRetta(pft, vrs, str_ds(istr).PuntoStrato, _
            str_ds(istr).VettoreStrato, pisp) = 1 Then
            iisp = istr
          End If
        End If

        '1.2) Inizio strato successivo con raggio
        Dim iisn As Integer = -1                                              'indice stato intersecato successivo
        Dim pisn As G2dPunto = G2dPunto.Zero                                  'punto intersezione strato successivo
        If istr < str_ds.Count - 1 Then
          If G2d.IntersecaRaggioRetta(pft, vrs, str_ds(istr + 1).PuntoStrato, _
            str_ds(istr + 1).VettoreStrato, pisn) = 1 Then
            iisn = istr + 1
          End If
        End If

        '1.3) Terreno con raggio (raggio sempre interseca terreno)
        Call GeoMuroSpintaCuneo.IntersecaProfiloTerrenoConRaggio(dpro.ProfiloTerrenoCalcolo, pft, vrs, pit_a, iit_a, prec)
        ' The ground crossing is the default result, and di is reused from here on to hold its
        ' distance measure so that the layer crossings can be compared against it.
        int_it = iit_a
        int_ste = -1
        int_stp = istr
        int_pt = pit_a
        di = G2d.DistanzaPuntoPunto2(pft, pit_a)

        '1.4) Inizio strato precedente
        If iisp >= 0 Then
          df = G2d.DistanzaPuntoPunto2(pft, pisp)
          ' A layer line replaces the current best only if it is closer by more than prec, so near
          ' ties keep the ground crossing; int_ste then names the layer above, istr - 1.
          If df < di - prec Then
            int_it = 0
            int_ste = istr - 1
            int_stp = istr
            int_pt = pisp
            di = df
          End If
        End If

        '1.5) Inizio strato successivo
        If iisn < 0 Then Exit Sub

        ' This point is reached only if the ray crosses the next boundary; if it does not, the
        ' best result found so far stands.
        df = G2d.DistanzaPuntoPunto2(pft, pisn)
        ' Same tie rule as above; a win here means the segment ends on the next layer's line and
        ' enters layer istr + 1.
        If df < di - prec Then
          int_it = 0
          int_ste = istr + 1
          int_stp = istr
          int_pt = pisn
          di = df
        End If

      ElseIf di <= prec Then
        '2) Raggio interseca con inizio di strato di corrente
        Dim cosc As Double = 0
        ' A zero-length layer vector would divide by zero, so in that case cosc stays 0, which is
        ' the value for a horizontal line.
        If str_ds(istr).VettoreStrato.Modulo2 > 0.0 Then
          cosc = str_ds(istr).VettoreStrato.v / str_ds(istr).VettoreStrato.Modulo
        End If

        Dim cosr As Double = vrs.v / vrs.Modulo
        ' Compares the vertical parts of the two unit directions. With a layer vector (1, 0), cosc
        ' = 0; a ray (0.6, 0.8) gives cosr = 0.8 > 0 and takes this branch, while a ray (0.6,
        ' -0.8) gives cosr = -0.8 and goes to the else branch.
        If cosr > cosc Then
          'Raggio è verticale o sopra strato corrente
          'Intersezione strato sotto con raggio

          'Individuazione strato
          int_ste = -1
          ' Here the ray is not used: the surface is assigned to layer istr - 1 and runs along the
          ' current layer's own boundary line until that line meets the ground profile.
          int_stp = istr - 1
          Call GeoMuroSpintaCuneo.IntersecaProfiloTerrenoConRaggio(dpro.ProfiloTerrenoCalcolo, str_ds(istr).PuntoStrato, _
                                                      str_ds(istr).VettoreStrato, int_pt, int_it, prec)

        Else
          'Raggio devia

          '2.1)Intersezione strato precedente con raggio
          Dim iisp As Integer = -1                                              'indice stato intersecato precedente
          Dim pisp As G2dPunto = G2dPunto.Zero                                  'punto intersezione strato precedente
          ' Although the locals say "precedente", this tests the next boundary, istr + 1, because
          ' pft already lies on the current start line and crossing that line again would give no
          ' new point.
          If istr < str_ds.Count - 1 Then
            If G2d.IntersecaRaggioRetta(pft, vrs, str_ds(istr + 1).PuntoStrato, _
              str_ds(istr + 1).VettoreStrato, pisp) = 1 Then
              iisp = istr + 1
            End If
          End If

          '2.2) Intersezione profilo terreno con raggio (per terminare ricerca superficie)
          Call GeoMuroSpintaCuneo.IntersecaProfiloTerrenoConRaggio(dpro.ProfiloTerrenoCalcolo, pft, vrs, pit_a, iit_a, prec)
          int_it = iit_a
          int_ste = -1
          int_stp = istr
          int_pt = pit_a
          Dim dt As Double = G2d.DistanzaPuntoPunto2(pft, pit_a)

          '2.3) Intersezione punto con strato precedente (sopra)
          If iisp >= 0 Then
            Dim dsp As Double = G2d.DistanzaPuntoPunto2(pft, pisp)
            ' A layer crossing wins only when it is nearer than the ground crossing by more than
            ' prec; if it wins, the segment enters layer istr + 1.
            If dsp < dt - prec Then
              int_it = 0
              int_ste = istr + 1
              int_stp = istr
              int_pt = pisp
              dt = dsp
            End If
          End If

        End If


      ElseIf df <= prec Then
        '3) Raggio interseca con fine di strato di corrente
        Dim cosc As Double = 0
        If str_ds(istr + 1).VettoreStrato.Modulo2 > 0.0 Then
          ' The angle test uses the next layer's line, since in this case pft lies on that line; a
          ' zero-length vector again leaves cosc at 0.
          cosc = str_ds(istr + 1).VettoreStrato.v / str_ds(istr + 1).VettoreStrato.Modulo
        End If

        Dim cosr As Double = vrs.v / vrs.Modulo
        ' This is the mirror image of case 2. With a boundary vector (1, 0), a ray (0.6, -0.8)
        ' gives cosr = -0.8 < 0 and runs along the boundary; a ray (0.6, 0.8) goes to the else
        ' branch and is traced normally.
        If cosr < cosc Then
          'Raggio è verticale o sotto strato corrente
          'Intersezione strato sotto con raggio

          'Individuazione strato
          int_ste = -1
          ' The surface stays in layer istr and follows the next layer's boundary line from its
          ' point until that line meets the ground profile.
          int_stp = istr
          Call GeoMuroSpintaCuneo.IntersecaProfiloTerrenoConRaggio(dpro.ProfiloTerrenoCalcolo, str_ds(istr + 1).PuntoStrato, _
                                                      str_ds(istr + 1).VettoreStrato, int_pt, int_it, prec)

        Else
          'Raggio devia

          '2.1)Intersezione strato precedente con raggio
          Dim iisp As Integer = -1                                              'indice stato intersecato precedente
          Dim pisp As G2dPunto = G2dPunto.Zero                                  'punto intersezione strato precedente
          If istr > 0 Then
            ' Only the current start line is tested as a layer crossing, because pft already sits
            ' on the next boundary.
            If G2d.IntersecaRaggioRetta(pft, vrs, str_ds(istr).PuntoStrato, _
              str_ds(istr).VettoreStrato, pisp) = 1 Then
              iisp = istr
            End If
          End If

          '2.2) Intersezione profilo terreno con raggio (per terminare ricerca superficie)
          Call GeoMuroSpintaCuneo.IntersecaProfiloTerrenoConRaggio(dpro.ProfiloTerrenoCalcolo, pft, vrs, pit_a, iit_a, prec)
          int_it = iit_a
          int_ste = -1
          int_stp = istr
          int_pt = pit_a
          Dim dt As Double = G2d.DistanzaPuntoPunto2(pft, pit_a)

          '2.3) Intersezione punto con strato precedente (sopra)
          If iisp >= 0 Then
            Dim dsp As Double = G2d.DistanzaPuntoPunto2(pft, pisp)
            If dsp < dt - prec Then
              int_it = 0
              ' A win here means the ray leaves through the current layer's top, so the layer
              ' entered is istr - 1.
              int_ste = istr - 1
              int_stp = istr
              int_pt = pisp
              dt = dsp
            End If
          End If

        End If

      Else
        'Raggio non interseca strato successivo
        'Cerca intersezione terreno-raggio
        int_ste = -1
        int_stp = istr
        Call GeoMuroSpintaCuneo.IntersecaProfiloTerrenoConRaggio(dpro.ProfiloTerrenoCalcolo, str_ds(istr).PuntoStrato, _
                                                    str_ds(istr).VettoreStrato, int_pt, int_it, prec)

      End If
    End Sub

  End Class

  ''' <summary>
  ''' Holds one piece of a cut strip or cantilever. Its centroid, area, layer index and material
  ''' start at zero, 0, 0 and TerrenoAsciutto, and they can only be changed inside the assembly
  ''' through the Friend setters.
  ''' </summary>
  Public NotInheritable Class DatiPoligono
    Private m_pol As G2dPoligono
    Private m_pg As G2dPunto
    Private m_pa As Double
    Private m_istr As Integer
    Private m_mat As MaterialePoligono

    Friend Sub New()
      Me.New(Nothing)
    End Sub

    Friend Sub New(ByVal pol As G2dPoligono)
      m_pol = pol
      m_pg = G2dPunto.Zero
      m_pa = 0.0
      m_istr = 0
      m_mat = MaterialePoligono.TerrenoAsciutto
    End Sub

    Public Property Poligono() As G2dPoligono
      Get
        Return m_pol
      End Get
      Friend Set(ByVal value As G2dPoligono)
        m_pol = value
      End Set
    End Property

    Public Property Baricentro() As G2dPunto
      Get
        Return m_pg
      End Get
      Friend Set(ByVal value As G2dPunto)
        m_pg = value
      End Set
    End Property

    Public Property Area() As Double
      Get
        Return m_pa
      End Get
      Friend Set(ByVal value As Double)
        m_pa = value
      End Set
    End Property

    Public Property IndiceStrato() As Integer
      Get
        Return m_istr
      End Get
      Friend Set(ByVal value As Integer)
        m_istr = value
      End Set
    End Property

    Public Property Materiale() As MaterialePoligono
      Get
        Return m_mat
      End Get
      Friend Set(ByVal value As MaterialePoligono)
        m_mat = value
      End Set
    End Property

  End Class


  ''' <summary>
  ''' Orders polygon records by centroid y ascending, then by x, so that equal heights still get a
  ''' fixed order; both interface members go through the Friend overloads.
  ''' </summary>
  Private Class ConfrontaDatiPoligonoPerQuotaBaricentro
    Implements IComparer(Of DatiPoligono)
    Implements System.Collections.IComparer

    Public Sub New()
    End Sub

    Friend Function Compare(ByVal a As Object, ByVal b As Object) As Integer
      If (a Is Nothing) AndAlso (b Is Nothing) Then Return 0
      ' In the untyped overload a Nothing entry sorts before any record, and two Nothing entries
      ' compare as equal.
      If (a Is Nothing) Then Return -1
      If (b Is Nothing) Then Return 1

      Dim da As DatiPoligono = DirectCast(a, DatiPoligono)
      Dim db As DatiPoligono = DirectCast(b, DatiPoligono)
      Return Compare(da, db)
    End Function

    Private Function Compare2(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      Return Compare(a, b)
    End Function

    Friend Function Compare(ByVal a As DatiPoligono, ByVal b As DatiPoligono) As Integer
      Dim ca As G2dPunto = a.Baricentro
      Dim cb As G2dPunto = b.Baricentro
      If ca.y < cb.y Then Return -1
      If ca.y > cb.y Then Return 1
      If ca.x < cb.x Then Return -1
      If ca.x > cb.x Then Return 1
      Return 0
    End Function

    Private Function Compare3(ByVal a As DatiPoligono, ByVal b As DatiPoligono) As Integer Implements System.Collections.Generic.IComparer(Of DatiPoligono).Compare
      Return Compare(a, b)
    End Function

  End Class

  ''' <summary>
  ''' Orders polygon records by the distance measure from the fixed point m_p to each centroid;
  ''' records at equal distance compare as equal, whatever their position.
  ''' </summary>
  Private Class ConfrontaDatiPoligonoPerDistanzaBaricentro
    Implements IComparer(Of DatiPoligono)
    Implements System.Collections.IComparer

    Private m_p As G2dPunto

    Friend Sub New(ByVal p As G2dPunto)
      m_p = p
    End Sub

    Friend Function Compare(ByVal a As Object, ByVal b As Object) As Integer
      If (a Is Nothing) AndAlso (b Is Nothing) Then Return 0
      If (a Is Nothing) Then Return -1
      If (b Is Nothing) Then Return 1

      Dim da As DatiPoligono = DirectCast(a, DatiPoligono)
      Dim db As DatiPoligono = DirectCast(b, DatiPoligono)
      Return Compare(da, db)
    End Function

    Private Function Compare2(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      Return Compare(a, b)
    End Function

    Friend Function Compare(ByVal a As DatiPoligono, ByVal b As DatiPoligono) As Integer
      Dim ca As G2dPunto = a.Baricentro
      Dim cb As G2dPunto = b.Baricentro

      Dim DistA As Double = G2d.DistanzaPuntoPunto2(m_p, ca)
      Dim DistB As Double = G2d.DistanzaPuntoPunto2(m_p, cb)
      If DistA < DistB Then
        Return -1
      ElseIf DistA > DistB Then
        Return 1
      Else
        Return 0
      End If
    End Function

    Private Function Compare3(ByVal a As DatiPoligono, ByVal b As DatiPoligono) As Integer Implements System.Collections.Generic.IComparer(Of DatiPoligono).Compare
      Return Compare(a, b)
    End Function

  End Class

#End Region

#Region "Classi di uscita"

  ''' <summary>
  ''' Holds one strip: its outline polygon, a vertex-index array and the pieces the layer lines cut
  ''' from it. Indices 0 to 3 of the array are the corners; indices 4 and 5 are passed to
  ''' CompletaDatiPoligoni, and indices 2 and 3 mark the top edge used for load checks.
  ''' </summary>
  Public NotInheritable Class DatiStriscia
    Private m_pc As G2dPoligono
    Private m_pn() As Integer
    Private m_pol As List(Of DatiPoligono)

    ''' <summary>
    ''' These three side lists are exposed with Friend setters; nothing in this class fills them, so
    ''' they stay empty unless the assembly sets them.
    ''' </summary>
    Private m_prm_ind As List(Of Integer)
    Private m_prm_p0 As List(Of G2dPunto)
    Private m_prm_p1 As List(Of G2dPunto)

    Friend Sub New()
      ' The empty index array means the corner properties fail until Calcola has stored a real
      ' array.
      ReDim m_pn(-1)
      m_pc = New G2dPoligono
      m_pol = New List(Of DatiPoligono)

      m_prm_ind = New List(Of Integer)
      m_prm_p0 = New List(Of G2dPunto)
      m_prm_p1 = New List(Of G2dPunto)
    End Sub

    Friend Sub New(ByVal pol As G2dPoligono, ByVal polpn() As Integer, _
                   ByVal str_ds As List(Of DatiStrato), _
                   ByVal fal_df As DatiFalda, _
                   ByVal prec As Double)
      Me.New()
      Call Calcola(pol, polpn, str_ds, fal_df, prec)
    End Sub

    Public ReadOnly Property Vertici() As G2dPoligono
      Get
        Return m_pc
      End Get
    End Property

    Public ReadOnly Property VerticeInfSin() As G2dPunto
      Get
        Return m_pc.Vertice(m_pn(0))
      End Get
    End Property

    Public ReadOnly Property VerticeInfDes() As G2dPunto
      Get
        Return m_pc.Vertice(m_pn(1))
      End Get
    End Property

    Public ReadOnly Property VerticeSupDes() As G2dPunto
      Get
        Return m_pc.Vertice(m_pn(2))
      End Get
    End Property

    Public ReadOnly Property VerticeSupSin() As G2dPunto
      Get
        Return m_pc.Vertice(m_pn(3))
      End Get
    End Property

    Default Public ReadOnly Property Poligono(ByVal ind As Integer) As DatiPoligono
      Get
        Return m_pol(ind)
      End Get
    End Property

    Public ReadOnly Property NumeroPoligoni() As Integer
      Get
        Return m_pol.Count
      End Get
    End Property

    Public Property IndiciLati() As List(Of Integer)
      Get
        Return m_prm_ind
      End Get
      Friend Set(ByVal value As List(Of Integer))
        m_prm_ind = value
      End Set
    End Property

    Public Property LatoP0() As List(Of G2dPunto)
      Get
        Return m_prm_p0
      End Get
      Friend Set(ByVal value As List(Of G2dPunto))
        m_prm_p0 = value
      End Set
    End Property

    Public Property LatoP1() As List(Of G2dPunto)
      Get
        Return m_prm_p1
      End Get
      Friend Set(ByVal value As List(Of G2dPunto))
        m_prm_p1 = value
      End Set
    End Property

    Friend Function PoligonoVicino(ByVal p As G2dPunto, ByVal trfl As Boolean) As Integer
      Return CercaPoligonoVicino(m_pol, p, trfl)
    End Function

    Friend Sub Calcola(ByVal pol As G2dPoligono, ByVal polpn() As Integer, _
                  ByVal str_ds As List(Of DatiStrato), _
                  ByVal fal_df As DatiFalda, _
                  ByVal prec As Double)
      ' The outline and index array are stored before the early exits. A Nothing outline or an
      ' empty layer list therefore leaves the record with no pieces, but with the new indices.
      m_pc = pol
      m_pn = polpn
      m_pol.Clear()
      If m_pc Is Nothing Then Exit Sub
      If str_ds.Count <= 0 Then
        Exit Sub
      End If

      m_pol.Add(New DatiPoligono(m_pc))
      ' Starts from the whole outline as one piece and cuts it along each boundary from layer 1
      ' onward; layer 0's top is the ground, so it needs no cut.
      For i As Integer = 1 To str_ds.Count - 1
        Call TagliaPoligoniConRetta(m_pol, str_ds(i).PuntoStrato, str_ds(i).VettoreStrato, prec)
      Next
      If fal_df.Attiva Then
        Call TagliaPoligoniConRetta(m_pol, fal_df.PuntoFalda, fal_df.VettoreFalda, prec)
      End If

      ' Finishes each piece once all cuts are done, using the two reference vertices at index
      ' array positions 4 and 5.
      Call CompletaDatiPoligoni(m_pol, m_pc, m_pn(4), m_pn(5), str_ds, fal_df, prec)
    End Sub

    Friend Function ContieneCarico(ByVal cp As G2dPunto, ByVal prec As Double) As Boolean
      ' The load test uses the top edge between vertices m_pn(2) and m_pn(3).
      Return ZonaContieneCarico(m_pc, m_pn(2), m_pn(3), cp, prec)
    End Function

  End Class

  ''' <summary>
  ''' Same build as a strip, but the record holds a single side index instead of side lists; m_ind
  ''' stays -1 until the assembly sets it.
  ''' </summary>
  Public NotInheritable Class DatiMensola
    Private m_pc As G2dPoligono
    Private m_pn() As Integer
    Private m_pol As List(Of DatiPoligono)
    Private m_ind As Integer

    Friend Sub New()
      ReDim m_pn(-1)
      m_pc = New G2dPoligono
      m_pol = New List(Of DatiPoligono)
      m_ind = -1
    End Sub

    Friend Sub New(ByVal pol As G2dPoligono, ByVal polpn() As Integer, _
                   ByVal str_ds As List(Of DatiStrato), _
                   ByVal fal_df As DatiFalda, _
                   ByVal prec As Double)
      Me.New()
      Call Calcola(pol, polpn, str_ds, fal_df, prec)
    End Sub

    Public ReadOnly Property Vertici() As G2dPoligono
      Get
        Return m_pc
      End Get
    End Property

    Public ReadOnly Property VerticeInfSin() As G2dPunto
      Get
        Return m_pc.Vertice(m_pn(0))
      End Get
    End Property

    Public ReadOnly Property VerticeInfDes() As G2dPunto
      Get
        Return m_pc.Vertice(m_pn(1))
      End Get
    End Property

    Public ReadOnly Property VerticeSupDes() As G2dPunto
      Get
        Return m_pc.Vertice(m_pn(2))
      End Get
    End Property

    Public ReadOnly Property VerticeSupSin() As G2dPunto
      Get
        Return m_pc.Vertice(m_pn(3))
      End Get
    End Property


    Default Public ReadOnly Property Poligono(ByVal ind As Integer) As DatiPoligono
      Get
        Return m_pol(ind)
      End Get
    End Property

    Public ReadOnly Property NumeroPoligoni() As Integer
      Get
        Return m_pol.Count
      End Get
    End Property

    Public Property IndiceLato() As Integer
      Get
        Return m_ind
      End Get
      Friend Set(ByVal value As Integer)
        m_ind = value
      End Set
    End Property

    Friend Function PoligonoVicino(ByVal p As G2dPunto, ByVal trfl As Boolean) As Integer
      Return CercaPoligonoVicino(m_pol, p, trfl)
    End Function

    Friend Sub Calcola(ByVal pol As G2dPoligono, ByVal polpn() As Integer, _
                  ByVal str_ds As List(Of DatiStrato), _
                  ByVal fal_df As DatiFalda, _
                  ByVal prec As Double)
      m_pc = pol
      m_pn = polpn
      ' Identical to the strip's Calcola: the outline is cut by layer boundaries 1 onward and by
      ' the active water line, and the pieces are then completed.
      m_pol.Clear()
      If m_pc Is Nothing Then Exit Sub
      If str_ds.Count <= 0 Then
        Exit Sub
      End If

      m_pol.Add(New DatiPoligono(m_pc))
      For i As Integer = 1 To str_ds.Count - 1
        Call TagliaPoligoniConRetta(m_pol, str_ds(i).PuntoStrato, str_ds(i).VettoreStrato, prec)
      Next
      If fal_df.Attiva Then
        Call TagliaPoligoniConRetta(m_pol, fal_df.PuntoFalda, fal_df.VettoreFalda, prec)
      End If

      Call CompletaDatiPoligoni(m_pol, m_pc, m_pn(4), m_pn(5), str_ds, fal_df, prec)
    End Sub

    Friend Function ContieneCarico(ByVal cp As G2dPunto, ByVal prec As Double) As Boolean
      Return ZonaContieneCarico(m_pc, m_pn(2), m_pn(3), cp, prec)
    End Function

  End Class

  Partial Public NotInheritable Class DatiCuneo
    ''' <summary>
    ''' The strips and cantilevers are kept in two separate lists with their own counts, so an index
    ''' valid for one list is not valid for the other.
    ''' </summary>
    Private m_str As List(Of DatiStriscia)
    Private m_men As List(Of DatiMensola)

    Friend Sub New()
      m_str = New List(Of DatiStriscia)
      m_men = New List(Of DatiMensola)
    End Sub

    Friend Sub New(ByVal dpro As DatiProfili, ByVal dssc As DatiSuperficieScivolamento, _
                   ByVal str_ds As List(Of DatiStrato), _
                   ByVal fal_df As DatiFalda, _
                   ByVal prec As Double)
      Me.New()
      ' Filling both lists from the profiles and the slip surface is left to Calcola, which runs
      ' right after the lists are created.
      Call Calcola(dpro, dssc, str_ds, fal_df, prec)
    End Sub

    Default Public ReadOnly Property Striscia(ByVal ind As Integer) As DatiStriscia
      Get
        Return m_str(ind)
      End Get
    End Property

    Public ReadOnly Property NumeroStrisce() As Integer
      Get
        Return m_str.Count
      End Get
    End Property

    Public ReadOnly Property Mensola(ByVal ind As Integer) As DatiMensola
      Get
        Return m_men(ind)
      End Get
    End Property

    Public ReadOnly Property NumeroMensole() As Integer
      Get
        Return m_men.Count
      End Get
    End Property

  End Class

#End Region

End Class
