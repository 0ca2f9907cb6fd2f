Imports System.Math

' *******************************************************************************
' CadTrappola.vb
' *******************************************************************************
''' <summary>
''' Calcola i punti trappola attorno al punto del trappolato.
''' </summary>
''' <remarks></remarks>
Partial Public NotInheritable Class CadTrappola

  Private Class PuntoTrappola
    Implements ICloneable

    Private m_pt As G2dPunto              ' punto
    Private m_tt As CadTipoTrappola    ' tipo di punto trappola
    Private m_ind0 As Integer           ' indice elemento
    Private m_ind1 As Integer           ' indice 
    Private m_ind2 As Integer           ' indice
    Private m_ind3 As Integer           ' indice


    '******************************************
    ' Costruttori senza indici
    Friend Sub New(ByVal pt As G2dPunto, ByVal tt As CadTipoTrappola)
      ' Unused indices are -1.
      Me.New(pt, tt, -1, -1, -1, -1)
    End Sub


    '******************************************
    ' Costruttori con indici
    Friend Sub New(ByVal pt As G2dPunto, ByVal tt As CadTipoTrappola, ByVal ind0 As Integer)
      Me.New(pt, tt, ind0, -1, -1, -1)
    End Sub
    Friend Sub New(ByVal pt As G2dPunto, ByVal tt As CadTipoTrappola, ByVal ind0 As Integer, ByVal ind1 As Integer)
      Me.New(pt, tt, ind0, ind1, -1, -1)
    End Sub
    Friend Sub New(ByVal pt As G2dPunto, ByVal tt As CadTipoTrappola, ByVal ind0 As Integer, ByVal ind1 As Integer, ByVal ind2 As Integer)
      Me.New(pt, tt, ind0, ind1, ind2, -1)
    End Sub
    Friend Sub New(ByVal pt As G2dPunto, ByVal tt As CadTipoTrappola, ByVal ind0 As Integer, ByVal ind1 As Integer, ByVal ind2 As Integer, ByVal ind3 As Integer)
      m_pt = pt
      m_tt = tt
      m_ind0 = ind0
      m_ind1 = ind1
      m_ind2 = ind2
      m_ind3 = ind3
    End Sub

    '******************************************
    ' Proprietà
    Friend ReadOnly Property Punto() As G2dPunto
      Get
        Return m_pt
      End Get
    End Property
    Friend ReadOnly Property Tipo() As CadTipoTrappola
      Get
        Return m_tt
      End Get
    End Property
    Friend ReadOnly Property Ind0() As Integer
      Get
        Return m_ind0
      End Get
    End Property
    Friend ReadOnly Property Ind1() As Integer
      Get
        Return m_ind1
      End Get
    End Property
    Friend ReadOnly Property Ind2() As Integer
      Get
        Return m_ind2
      End Get
    End Property
    Friend ReadOnly Property Ind3() As Integer
      Get
        Return m_ind3
      End Get
    End Property


    '******************************************
    ' Interface ICloneable
    Private Function IclICloneable_Clone() As Object Implements ICloneable.Clone
      Return Clone()
    End Function

    '******************************************
    ' Clonazione
    Friend Function Clone() As PuntoTrappola
      ' MemberwiseClone copies the fields shallowly.
      Return MemberwiseClone()
    End Function

    '******************************************
    ' ConfrontoPerDistanza
    ' Classe per il confronto tra punti trappola in base alla loro distanza da un altro punto;
    ' se entrambi i punti sono entro la distanza dell'opzione prevale la priorità del tipo.
    Friend Class ConfrontaPerDistanza
      Implements Collections.IComparer, Collections.Generic.IComparer(Of CadTrappola.PuntoTrappola)

      Private m_pc As G2dPunto      ' punto dal quale calcolare le distanze
      ''' <summary>
      ''' m_dc is a plain distance; Compare squares it.
      ''' </summary>
      Private m_dc As Double        ' distanza massima

      Public Sub New(ByVal pc As G2dPunto, ByVal dc As Double)
        m_pc = pc
        m_dc = dc
      End Sub

      Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Nothing sorts before any point. List.Sort with this comparer calls the generic overload
        ' below instead.
        If x Is Nothing AndAlso y Is Nothing Then Return 0
        If x Is Nothing Then Return -1
        If y Is Nothing Then Return 1
        Dim sx As CadTrappola.PuntoTrappola = CType(x, CadTrappola.PuntoTrappola)
        Dim sy As CadTrappola.PuntoTrappola = CType(y, CadTrappola.PuntoTrappola)
        Return Compare(sx, sy)
      End Function

      ''' <summary>
      ''' There is no check for Nothing here. Every entry in the list is created with New in this
      ''' class.
      ''' </summary>
      Public Function Compare(ByVal x As PuntoTrappola, ByVal y As PuntoTrappola) As Integer Implements IComparer(Of PuntoTrappola).Compare
        Dim ddx As Double = G2d.DistanzaPuntoPunto2(m_pc, x.Punto)
        Dim ddy As Double = G2d.DistanzaPuntoPunto2(m_pc, y.Punto)
        ' Inside the radius the type priority wins and distance only breaks ties. If either point
        ' is outside, plain distance decides. Squared distances are compared with the squared
        ' radius, so no square root is needed. Example with dc = 10: an EleNodi point 8 away sorts
        ' before an EleVicino point 2 away, because 64 and 4 are both under 100. Move the node 12
        ' away (144) and the nearer point comes first.
        If ddx < m_dc * m_dc And ddy < m_dc * m_dc Then
          Dim px As Integer = Priorita(x.Tipo)
          Dim py As Integer = Priorita(y.Tipo)

          If px < py Then
            Return -1
          ElseIf px = py Then
            If ddx > ddy Then
              Return 1
            ElseIf ddx = ddy Then
              Return 0
            Else
              Return -1
            End If
          Else
            Return 1
          End If

        Else
          If ddx < ddy Then
            Return -1
          ElseIf ddx = ddy Then
            Return 0
          Else
            Return 1
          End If
        End If
      End Function

      ''' <summary>
      ''' A lower number means a higher priority. Any type not listed gets 100 and sorts after every
      ''' listed type.
      ''' </summary>
      Private Function Priorita(ByVal tt As CadTipoTrappola) As Integer
        Select Case tt
          Case CadTipoTrappola.EleNodi
            Return 1
          Case CadTipoTrappola.CosNodi
            Return 2
          Case CadTipoTrappola.ElePuntiMedi
            Return 3
          Case CadTipoTrappola.EleIntersezione
            Return 4
          Case CadTipoTrappola.CosIntersezione
            Return 5
          Case CadTipoTrappola.ProIntersezione
            Return 6
          Case CadTipoTrappola.GrigliaIntEle
            Return 7
          Case CadTipoTrappola.GrigliaIntPro
            Return 8
          Case CadTipoTrappola.GrigliaIntCos
            Return 9
          Case CadTipoTrappola.ElePerpendicolare
            Return 10
          Case CadTipoTrappola.CosPerpendicolare
            Return 11
          Case CadTipoTrappola.ProPerpendicolare
            Return 12
          Case CadTipoTrappola.Griglia
            Return 13
          Case CadTipoTrappola.OrtogonaleIntGri
            Return 14
          Case CadTipoTrappola.OrtogonaleIntEle
            Return 15
          Case CadTipoTrappola.Ortogonale
            Return 16
          Case CadTipoTrappola.EleVicino
            Return 17
          Case CadTipoTrappola.CosVicino
            Return 18
          Case Else
            Return 100
        End Select
      End Function
    End Class

  End Class

  Private m_ptr As G2dPunto                         ' punto del trappolato
  Private m_opz As CadOpzTrappola                   ' Opzioni
  Private m_cos As CadCosTrappola                   ' Costruzioni
  Private m_ppr As CadProTrappola                   ' Proiezioni
  Private m_iele As List(Of GenCoppiaStr(Of Integer, Integer)) ' elementi interessati dalla trappola
  Private m_icos As List(Of IG2dLinea)              ' costruzioni interessate alla trappola
  Private m_iptn As List(Of PuntoTrappola)          ' punti trappola

  ' *****************************************************************************
  ' Costruttore
  ' *****************************************************************************
  ''' <summary>
  ''' Costruttore della trappola
  ''' </summary>
  ''' <param name="dele">Distanza, espressa in pixel, dal punto del trappolato entro la quale vengono presi in considerazione gli elementi.</param>
  ''' <param name="dpnt">Distanza, espressa in pixel, entro la quale sono considerati i punti trappola selzionati in base al tipo.</param>
  ''' <remarks>Costruisce la classe per comporre i punti trappola con le opzioni di default.</remarks>
  Public Sub New(ByVal dele As Double, ByVal dpnt As Double)
    ' Until the first Calcola the trap point is the origin.
    m_ptr = G2dPunto.Zero
    m_opz = New CadOpzTrappola(dele, dpnt)
    m_cos = New CadCosTrappola()
    m_ppr = New CadProTrappola()
    m_iele = New List(Of GenCoppiaStr(Of Integer, Integer))
    m_icos = New List(Of IG2dLinea)
    m_iptn = New List(Of PuntoTrappola)
  End Sub


  ' *****************************************************************************
  ' Opzioni
  ' *****************************************************************************
  ''' <summary>
  ''' Opzioni per la costruzione dei punti trappola.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks>Se proprietà deve essere impostata prima della chiamata del metodo <see cref="Calcola" /></remarks>
  Public Property Opzioni() As CadOpzTrappola
    Get
      Return m_opz
    End Get
    Set(ByVal value As CadOpzTrappola)
      m_opz = value
    End Set
  End Property


  ' *****************************************************************************
  ' Costruzioni
  ' *****************************************************************************
  ''' <summary>
  ''' Costruzioni geometriche esterne la cui presenza influisce sul risultato dei punti trappola.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property Costruzioni() As CadCosTrappola
    Get
      Return m_cos
    End Get
    Set(ByVal value As CadCosTrappola)
      m_cos = value
    End Set
  End Property


  ' *****************************************************************************
  ' Proiezioni
  ' *****************************************************************************
  ''' <summary>
  ''' Punti di proiezione della trappola.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property Proiezioni() As CadProTrappola
    Get
      Return m_ppr
    End Get
    Set(ByVal value As CadProTrappola)
      m_ppr = value
    End Set
  End Property


  ' *****************************************************************************
  ' Punto
  ' *****************************************************************************
  ''' <summary>
  ''' Punto trappola.
  ''' </summary>
  ''' <param name="i"></param>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Default Public ReadOnly Property Punto(ByVal i As Integer) As G2dPunto
    Get
      ' i follows the sorted order left by Calcola and must be in the range 0 to Numero - 1.
      Return m_iptn.Item(i).Punto
    End Get
  End Property

  ' *****************************************************************************
  ' Tipo
  ' *****************************************************************************
  ''' <summary>
  ''' Tipo di punto trappola 
  ''' </summary>
  ''' <param name="i"></param>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property Tipo(ByVal i As Integer) As CadTipoTrappola
    Get
      Return m_iptn.Item(i).Tipo
    End Get
  End Property

  ' *****************************************************************************
  ' Indice0
  ' *****************************************************************************
  ''' <summary>
  ''' Indice dell'elemento (o della costruzione) corrispondente al punto trappola (se necessario).
  ''' </summary>
  ''' <param name="i"></param>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property Indice0(ByVal i As Integer) As Integer
    Get
      Return m_iptn.Item(i).Ind0
    End Get
  End Property

  ' *****************************************************************************
  ' Indice1
  ' *****************************************************************************
  ''' <summary>
  ''' Indice secondario dell'elemento corrispondente al punto trappola (se necessario).
  ''' </summary>
  ''' <param name="i"></param>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property Indice1(ByVal i As Integer) As Integer
    Get
      Return m_iptn.Item(i).Ind1
    End Get
  End Property

  ' *****************************************************************************
  ' Indice2
  ' *****************************************************************************
  ''' <summary>
  ''' Indice terziario dell'elemento corrispondente al punto trappola (se necessario).
  ''' </summary>
  ''' <param name="i"></param>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property Indice2(ByVal i As Integer) As Integer
    Get
      Return m_iptn.Item(i).Ind2
    End Get
  End Property

  ' *****************************************************************************
  ' Indice3
  ' *****************************************************************************
  ''' <summary>
  ''' Indice quaternario dell'elemento corrispondente al punto trappola (se necessario).
  ''' </summary>
  ''' <param name="i"></param>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property Indice3(ByVal i As Integer) As Integer
    Get
      Return m_iptn.Item(i).Ind3
    End Get
  End Property


  ' *****************************************************************************
  ' Intrappolato()
  ' *****************************************************************************
  ''' <summary>
  ''' Indica se il punto trappola è intrappolato o meno.
  ''' </summary>
  ''' <param name="i"></param>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks>Il punto trappola è intrappolato se è distante dal punto di trappolatura 
  ''' meno di quanto sia indicato dall'opzione <see cref="CadOpzTrappola.DistanzaPunto" />  .</remarks>
  Public ReadOnly Property Intrappolato(ByVal i As Integer) As Boolean
    Get
      ' The test is strict, as in the comparator: a point exactly at DistanzaPunto is not trapped.
      Dim d As Double = Sqrt(G2d.DistanzaPuntoPunto2(m_ptr, Punto(i)))
      If d < Me.Opzioni.DistanzaPunto Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property


  ' *****************************************************************************
  ' Numero
  ' *****************************************************************************
  ''' <summary>
  ''' Numero di punti trappola calcolati.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks>Il numero di punti trappola è zero se <see cref="CadOpzTrappola.Attiva" /> 
  ''' è <c>False</c>, oppure, se anche le opzioni primarie e secondarie non sono attive. </remarks>
  Public ReadOnly Property Numero() As Integer
    Get
      Return m_iptn.Count
    End Get
  End Property


  ' *****************************************************************************
  ' Svuota
  ' *****************************************************************************
  ''' <summary>
  ''' Elimina i risultati dell'ultimo calcolo: elementi e costruzioni selezionati e punti trappola.
  ''' </summary>
  ''' <remarks>Opzioni, costruzioni e proiezioni restano invariate.</remarks>
  Public Sub Svuota()
    m_iele.Clear()
    m_icos.Clear()
    m_iptn.Clear()
  End Sub


  ' *****************************************************************************
  ' Calcola
  ' *****************************************************************************
  ''' <param name="il">Livelli inserimento dai quali sono interrogati gli elementi selezionati.</param>
  ''' <param name="ptr">Punto utilizzato come magnete.</param>
  ''' <remarks>Viene calcolata la lista dei punti per la trappola.</remarks>
  Friend Sub Calcola(ByVal il As CadInsLivelli, ByVal ptr As G2dPunto)
    Svuota()
    ' When the trap is off, m_ptr keeps its previous value, and Intrappolato still reads it.
    If Not m_opz.Attiva Then Exit Sub
    ' m_ptr is assigned before Seleziona because selection and every distance test read it.
    m_ptr = ptr
    ' This step must precede the Calcola steps, which only walk the elements and constructions
    ' collected here. The final sort is not stable, so points that compare equal may come out in
    ' any order.
    Seleziona(il)
    CalcolaElementi(il)
    CalcolaOrtogonale(il)
    CalcolaCostruzioni()
    CalcolaProiezioni()
    CalcolaGriglia(il)
    ' Ordinamento per distanza
    m_iptn.Sort(New PuntoTrappola.ConfrontaPerDistanza(m_ptr, m_opz.DistanzaPunto))
  End Sub


  ' *****************************************************************************
  ' Seleziona()
  ' *****************************************************************************
  ''' Vengono selezionati gli elementi e le costruzioni attorno al punto del magnete.
  ''' <remarks></remarks>
  Private Sub Seleziona(ByVal il As CadInsLivelli)
    ' seleziono gli elementi attorno al punto di trappolatura
    For iliv As Integer = 0 To il.Numero - 1
      ' Only levels with StatoIntrappolabileAttivo contribute elements.
      If il.Livello(iliv).StatoIntrappolabileAttivo Then
        For iele As Integer = 0 To il.Livello(iliv).Numero - 1
          SelezionaEle(il, iliv, iele)
        Next
      End If
    Next

    ' seleziono le costruzioni attorno al punto di trappolatura
    For cs As Integer = 0 To m_cos.NumeroSegmenti - 1
      SelezionaCos(m_cos(cs))
    Next
    For cs As Integer = 0 To m_cos.NumeroRette - 1
      SelezionaCos(m_cos.CosRetta(cs))
    Next
    For cs As Integer = 0 To m_cos.NumeroRaggi - 1
      SelezionaCos(m_cos.CosRaggio(cs))
    Next
    For cs As Integer = 0 To m_cos.NumeroPolilinee - 1
      SelezionaCos(m_cos.CosPolilinea(cs))
    Next
  End Sub


  ' *****************************************************************************
  ' CalcolaElementi(ByVal il As CadInsLivelli)
  ' *****************************************************************************
  ''' <param name="il">Livelli di inserimento da interrogare.</param>
  ''' <remarks></remarks>
  Private Sub CalcolaElementi(ByVal il As CadInsLivelli)
    AggiungiEleNodi(il)
    AggiungiElePuntiMedi(il)
    AggiungiEleVicino(il)
    AggiungiEleIntersezione(il)
    AggiungiElePerpendicolare(il)
  End Sub

  ' *****************************************************************************
  ' CalcolaOrtogonale()
  ' *****************************************************************************
  ''' <param name="il">Livelli di inserimento da interrogare.</param>
  ''' <remarks></remarks>
  Private Sub CalcolaOrtogonale(ByVal il As CadInsLivelli)

    ' When Ortogonale is off, OrtogonaleIntEle and OrtogonaleIntGri points are not produced
    ' either.
    If Not m_opz.TipoAttivo(CadTipoTrappola.Ortogonale) Then Exit Sub

    Dim dx As Double = m_ptr.x - m_opz.PuntoChiave.x
    Dim dy As Double = m_ptr.y - m_opz.PuntoChiave.y

    ' The axis through the key point that is nearer the cursor wins. A larger vertical offset
    ' snaps onto the vertical line through the key point. Example: key (0,0), cursor (3,10) gives
    ' (0,10). Equal offsets snap onto the horizontal line.
    If Math.Abs(dx) < Math.Abs(dy) Then
      m_iptn.Add(New PuntoTrappola(New G2dPunto(m_opz.PuntoChiave.x, m_ptr.y), CadTipoTrappola.Ortogonale))
    Else
      m_iptn.Add(New PuntoTrappola(New G2dPunto(m_ptr.x, m_opz.PuntoChiave.y), CadTipoTrappola.Ortogonale))
    End If

    AggiungiOrtogonaleIntEle(il)

    AggiungiOrtogonaleIntGri()
  End Sub

  ' *****************************************************************************
  ' CalcolaCostruzioni()
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub CalcolaCostruzioni()
    AggiungiCosNodi()
    AggiungiCosVicino()
    AggiungiCosIntersezione()
    AggiungiCosPerpendicolare()
  End Sub

  ' *****************************************************************************
  ' CalcolaProiezioni()
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub CalcolaProiezioni()
    AggiungiProIntersezioni()
    AggiungiProPerpendicolare()
  End Sub

  ' *****************************************************************************
  ' CalcolaGriglia()
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub CalcolaGriglia(ByVal il As CadInsLivelli)
    ' When Griglia is off, GrigliaIntEle, GrigliaIntCos and GrigliaIntPro are not produced either,
    ' whatever their own options.
    If Not m_opz.TipoAttivo(CadTipoTrappola.Griglia) Then Exit Sub
    Dim xgrf As Double, ygrf As Double, xgrc As Double, ygrc As Double
    CellaGriglia(xgrf, ygrf, xgrc, ygrc)
    Dim xgrp As Double
    Dim ygrp As Double
    ' Each coordinate snaps to the nearer edge of the cell, and a tie goes to the upper edge.
    ' Example: origin (0,0), step 10, cursor (13,27): the cell spans 10..20 by 20..30, so the
    ' result is (10,30).
    If Abs(xgrf - m_ptr.x) < Abs(xgrc - m_ptr.x) Then xgrp = xgrf Else xgrp = xgrc
    If Abs(ygrf - m_ptr.y) < Abs(ygrc - m_ptr.y) Then ygrp = ygrf Else ygrp = ygrc
    m_iptn.Add(New PuntoTrappola(New G2dPunto(xgrp, ygrp), CadTipoTrappola.Griglia))
    AggiungiGrigliaIntEle(il)
    AggiungiGrigliaIntCos()
    AggiungiGrigliaIntPro()
  End Sub

  ' *****************************************************************************
  ' SelezionaEle(ByVal il As CadInsLivelli, ByVal iliv As Integer, ByVal iele As Integer)
  ' *****************************************************************************
  ''' <param name="il">Livelli di inserimento.</param>
  ''' <param name="iliv">Livello dell'elemento da selezionare.</param>
  ''' <param name="iele">Indice dell'elemento da selezionare.</param>
  ''' <remarks></remarks>
  Private Sub SelezionaEle(ByVal il As CadInsLivelli, ByVal iliv As Integer, ByVal iele As Integer)
    Dim ele As CadElemento = il.Livello(iliv).Elemento(iele)

    If Not ele.ImmagineRasterizzata Then
      Dim pp As G2dPunto, d2 As Double

      ' A non-raster element is selected when its projection of the cursor lies within
      ' DistanzaElemento. Both sides of the test are squared.
      ele.Proietta(m_ptr, pp)
      d2 = G2d.DistanzaPuntoPunto2(m_ptr, pp)
      If d2 <= m_opz.DistanzaElemento * m_opz.DistanzaElemento Then
        ' The pair stores the level as Ele1 and the element as Ele2. Later steps index il with it,
        ' so they must receive the same il passed here.
        m_iele.Add(New GenCoppiaStr(Of Integer, Integer)(iliv, iele))
      End If

    Else
      ' Raster images are tested against their bounds, adjusted by half DistanzaElemento on each
      ' side. Empty bounds select nothing.
      Dim lim As G2dRett, dt As Double
      lim = ele.Limiti
      If lim.Vuoto Then Exit Sub
      dt = 0.5 * m_opz.DistanzaElemento
      lim.RidimNSEO(dt, dt, dt, dt, False, 1.0)
      If lim.Contiene(m_ptr) Then
        m_iele.Add(New GenCoppiaStr(Of Integer, Integer)(iliv, iele))
      End If
    End If
  End Sub


  ' *****************************************************************************
  ' SelezionaCos(ByVal cos As IG2dLinea)
  ' *****************************************************************************
  ''' <param name="cos">Costruzione geometrica da selezionare.</param>
  ''' <remarks></remarks>
  Private Sub SelezionaCos(ByVal cos As IG2dLinea)
    ' Unbounded constructions are selected by distance, bounded ones by their bounds adjusted by
    ' half DistanzaCostruzione.
    If Not cos.Limitato Then
      Dim d As Double
      d = cos.Distanza(m_ptr)
      If d <= m_opz.DistanzaCostruzione Then
        m_icos.Add(cos)
      End If
    Else
      Dim lim As G2dRett = cos.Limiti
      If lim.Vuoto Then Exit Sub
      Dim dt As Double = 0.5 * m_opz.DistanzaCostruzione
      lim.RidimNSEO(dt, dt, dt, dt, False, 1.0)
      If lim.Contiene(m_ptr) Then
        m_icos.Add(cos)
      End If
    End If
  End Sub


  ' *****************************************************************************
  ' AggiungiEleNodi(ByVal il as CadInsLivelli)
  ' *****************************************************************************
  ''' <param name="il">Livelli di inserimento.</param>
  ''' <remarks></remarks>
  Private Sub AggiungiEleNodi(ByVal il As CadInsLivelli)

    If Not m_opz.TipoAttivo(CadTipoTrappola.EleNodi) Then Exit Sub

    For ieli As Integer = 0 To m_iele.Count - 1
      Dim cos As GenCoppiaStr(Of Integer, Integer) = m_iele.Item(ieli)
      Dim ele As CadElemento = il.Livello(cos.Ele1).Elemento(cos.Ele2)
      Dim nn As Integer = ele.PcNum
      For inn As Integer = 0 To nn - 1
        Dim pt As G2dPunto = ele.PcVal(inn)
        ' Ind0 is the level, Ind1 the element, Ind2 the node index.
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.EleNodi, cos.Ele1, cos.Ele2, inn))
      Next inn
    Next ieli
  End Sub


  ' *****************************************************************************
  ' AggiungiElePuntiMedi(ByVal il as CadInsLivelli)
  ' *****************************************************************************
  ''' <param name="il">Livelli di inserimento.</param>
  ''' <remarks></remarks>
  Private Sub AggiungiElePuntiMedi(ByVal il As CadInsLivelli)

    If Not m_opz.TipoAttivo(CadTipoTrappola.ElePuntiMedi) Then Exit Sub

    For ieli As Integer = 0 To m_iele.Count - 1
      Dim cos As GenCoppiaStr(Of Integer, Integer) = m_iele.Item(ieli)
      Dim ele As CadElemento = il.Livello(cos.Ele1).Elemento(cos.Ele2)
      Dim nm As Integer = ele.PmNum
      For inm As Integer = 0 To nm - 1
        Dim pt As G2dPunto = ele.PmVal(inm)
        ' Ind2 is the midpoint index within the element.
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.ElePuntiMedi, cos.Ele1, cos.Ele2, inm))
      Next inm
    Next ieli
  End Sub


  ' *****************************************************************************
  ' AggiungiEleVicino(ByVal il As CadInsLivelli)
  ' *****************************************************************************
  ''' <param name="il">Livelli di inserimento.</param>
  ''' <remarks></remarks>
  Private Sub AggiungiEleVicino(ByVal il As CadInsLivelli)

    If Not m_opz.TipoAttivo(CadTipoTrappola.EleVicino) Then Exit Sub

    For ieli As Integer = 0 To m_iele.Count - 1
      Dim cos As GenCoppiaStr(Of Integer, Integer) = m_iele.Item(ieli)
      Dim ele As CadElemento = il.Livello(cos.Ele1).Elemento(cos.Ele2)

      Dim pt As G2dPunto
      ' A point is added only when Proietta succeeds.
      If ele.Proietta(m_ptr, pt) Then
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.EleVicino, cos.Ele1, cos.Ele2))
      End If
    Next ieli
  End Sub


  ' *****************************************************************************
  ' AggiungiEleIntersezione(ByVal il as CadInsLivelli)
  ' *****************************************************************************
  ''' <param name="il">Livelli di inserimento.</param>
  ''' <remarks></remarks>
  Private Sub AggiungiEleIntersezione(ByVal il As CadInsLivelli)

    If Not m_opz.TipoAttivo(CadTipoTrappola.EleIntersezione) Then Exit Sub

    Dim ini As New G2dInsPunti

    ' Each unordered pair is tested once. With fewer than two elements the loop does not run. Each
    ' point carries the level and element of both elements.
    For iei As Integer = 0 To m_iele.Count - 2
      Dim cosf As GenCoppiaStr(Of Integer, Integer) = m_iele.Item(iei)
      Dim elef As CadElemento = il.Livello(cosf.Ele1).Elemento(cosf.Ele2)

      For iec As Integer = iei + 1 To m_iele.Count - 1
        Dim cosc As GenCoppiaStr(Of Integer, Integer) = m_iele.Item(iec)
        Dim elec As CadElemento = il.Livello(cosc.Ele1).Elemento(cosc.Ele2)

        ini.Svuota()

        elef.Interseca(elec, ini)

        For ii As Integer = 0 To ini.Numero - 1
          Dim pt As G2dPunto = ini(ii)
          m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.EleIntersezione, cosf.Ele1, cosf.Ele2, cosc.Ele1, cosc.Ele2))
        Next ii
      Next iec
    Next iei
  End Sub


  ' *****************************************************************************
  ' AggiungiElePerpendicolare(ByVal il as CadInsLivelli)
  ' *****************************************************************************
  ''' <param name="il">Livelli di inserimento.</param>
  ''' <remarks></remarks>
  Private Sub AggiungiElePerpendicolare(ByVal il As CadInsLivelli)

    If Not m_opz.TipoAttivo(CadTipoTrappola.ElePerpendicolare) Then Exit Sub

    For ieli As Integer = 0 To m_iele.Count - 1
      Dim cos As GenCoppiaStr(Of Integer, Integer) = m_iele.Item(ieli)
      Dim ele As CadElemento = il.Livello(cos.Ele1).Elemento(cos.Ele2)

      Dim pt As G2dPunto
      ' This projects the key point, not the cursor, giving the foot of the perpendicular from the
      ' key point onto the element.
      ele.Proietta(m_opz.PuntoChiave, pt)
      m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.ElePerpendicolare, cos.Ele1, cos.Ele2))
    Next ieli
  End Sub


  ' *****************************************************************************
  ' AggiungiCosNodi()
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub AggiungiCosNodi()

    If Not m_opz.TipoAttivo(CadTipoTrappola.CosNodi) Then Exit Sub

    For ieli As Integer = 0 To m_icos.Count - 1
      Dim cos As IG2dLinea = m_icos.Item(ieli)
      Dim nn As Integer = cos.PcNum
      For inn As Integer = 0 To nn - 1
        Dim pt As G2dPunto = cos.PcVal(inn)
        ' Ind0 is the position in m_icos, Ind1 the node index.
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.CosNodi, ieli, inn))
      Next inn
    Next ieli
  End Sub


  ' *****************************************************************************
  ' AggiungiCosVicino()
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub AggiungiCosVicino()

    If Not m_opz.TipoAttivo(CadTipoTrappola.CosVicino) Then Exit Sub

    For ieli As Integer = 0 To m_icos.Count - 1
      Dim cos As IG2dLinea = m_icos.Item(ieli)
      Dim pt As G2dPunto
      If cos.Proietta(m_ptr, pt) Then
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.CosVicino, ieli))
      End If
    Next ieli
  End Sub


  ' *****************************************************************************
  ' AggiungiCosIntersezione()
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub AggiungiCosIntersezione()

    If Not m_opz.TipoAttivo(CadTipoTrappola.CosIntersezione) Then Exit Sub

    Dim ini As New G2dInsPunti

    For ivif As Integer = 0 To m_icos.Count - 2
      Dim cosf As IG2dLinea = m_icos.Item(ivif)

      For ivic As Integer = ivif + 1 To m_icos.Count - 1
        Dim cosc As IG2dLinea = m_icos.Item(ivic)

        ini.Svuota()

        cosf.Interseca(cosc, ini)

        For ii As Integer = 0 To ini.Numero - 1
          Dim pt As G2dPunto = ini(ii)
          ' Both indices are positions in m_icos.
          m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.CosIntersezione, ivif, ivic))
        Next ii
      Next ivic
    Next ivif
  End Sub


  ' *****************************************************************************
  ' AggiungiCosPerpendicolare()
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub AggiungiCosPerpendicolare()

    If Not m_opz.TipoAttivo(CadTipoTrappola.CosPerpendicolare) Then Exit Sub

    For ieli As Integer = 0 To m_icos.Count - 1
      Dim cos As IG2dLinea = m_icos.Item(ieli)

      Dim pt As G2dPunto
      ' As for elements, the key point is projected, not the cursor.
      cos.Proietta(m_opz.PuntoChiave, pt)
      m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.CosPerpendicolare, ieli))

    Next ieli

  End Sub

  ' *****************************************************************************
  ' AggiungiProIntersezioni()
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub AggiungiProIntersezioni()

    If Not m_opz.TipoAttivo(CadTipoTrappola.ProIntersezione) Then Exit Sub

    Dim dm2 As Double = m_opz.DistanzaProiezione * m_opz.DistanzaProiezione

    For i1 As Integer = 0 To m_ppr.NumeroPtPro - 1
      For i2 As Integer = 0 To m_ppr.NumeroPtPro - 1
        ' Ordered pairs are visited, so each pair of projection points yields both crossings: the
        ' x of i2 with the y of i1, then the reverse. Example: (0,5) and (8,1) give (8,5) and
        ' (0,1).
        If i1 <> i2 Then
          Dim pt1 As New G2dPunto(m_ppr(i2).x, m_ppr(i1).y)
          Dim dt1 As Double = G2d.DistanzaPuntoPunto2(m_ptr, pt1)
          ' Only crossings within DistanzaProiezione of the cursor are kept, with both sides
          ' squared.
          If dt1 <= dm2 Then
            m_iptn.Add(New PuntoTrappola(pt1, CadTipoTrappola.ProIntersezione, i1, i2))
          End If
        End If
      Next i2
    Next i1
  End Sub


  ' *****************************************************************************
  ' AggiungiProPerpendicolare()
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub AggiungiProPerpendicolare()

    If Not m_opz.TipoAttivo(CadTipoTrappola.ProPerpendicolare) Then Exit Sub

    Dim dm2 As Double = m_opz.DistanzaProiezione * m_opz.DistanzaProiezione

    For i1 As Integer = 0 To m_ppr.NumeroPtPro - 1
      For i2 As Integer = 0 To m_ppr.NumeroPtPro - 1
        ' Both orderings of a pair give the same midpoint and radius, so each point that qualifies
        ' is added twice, once with i1 and i2 swapped.
        If i1 <> i2 Then
          Dim pt0 As G2dPunto
          pt0 = G2d.PuntoMedio(m_ppr(i1), m_ppr(i2), 0.5)
          Dim v As New G2dVettore(pt0, m_ptr)
          ' Setting the squared length to the squared half-distance puts pt0 + v on the circle
          ' whose diameter joins the two projection points, on the side facing the cursor. From
          ' that point the two projection points are seen at a right angle. Example: points (0,0)
          ' and (10,0), cursor (5,3): pt0 = (5,0), radius 5, result (5,5), which is 2 from the
          ' cursor.
          v.Modulo2 = G2d.DistanzaPuntoPunto2(pt0, m_ppr(i1))
          Dim pt1 As G2dPunto = pt0 + v
          Dim dt1 As Double = G2d.DistanzaPuntoPunto2(m_ptr, pt1)
          If dt1 <= dm2 Then
            m_iptn.Add(New PuntoTrappola(pt0 + v, CadTipoTrappola.ProPerpendicolare, i1, i2))
          End If
        End If
      Next i2
    Next i1
  End Sub


  ' *****************************************************************************
  ' CellaGriglia
  ' *****************************************************************************
  ''' <param name="xgrf">Coordinata x del vertice inferiore sinistro della cella griglia che contiente il punto trappola.</param>
  ''' <param name="ygrf">Coordinata y del vertice inferiore sinistro della cella griglia che contiente il punto trappola.</param>
  ''' <param name="xgrc">Coordinata x del vertice superiore destro della cella griglia che contiente il punto trappola.</param>
  ''' <param name="ygrc">Coordinata y del vertice superiore destro della cella griglia che contiente il punto trappola.</param>
  ''' <remarks></remarks>
  Private Sub CellaGriglia(ByRef xgrf As Double, ByRef ygrf As Double, ByRef xgrc As Double, ByRef ygrc As Double)
    CellaGriglia(m_ptr.x, m_ptr.y, xgrf, ygrf, xgrc, ygrc)
  End Sub

  ''' <param name="xp">Coordinata x del punto dal quale determinare la cella griglia.</param>
  ''' <param name="yp">Coordinata y del punto dal quale determinare la cella griglia.</param>
  ''' <param name="xgrf">Coordinata x del vertice inferiore sinistro della cella griglia che contiente il punto di coordinate xp e yp.</param>
  ''' <param name="ygrf">Coordinata y del vertice inferiore sinistro della cella griglia che contiente il punto di coordinate xp e yp.</param>
  ''' <param name="xgrc">Coordinata x del vertice superiore destro della cella griglia che contiente il punto di coordinate xp e yp.</param>
  ''' <param name="ygrc">Coordinata y del vertice superiore destro della cella griglia che contiente il punto di coordinate xp e yp.</param>
  ''' <remarks></remarks>
  Private Sub CellaGriglia(ByVal xp As Double, ByVal yp As Double, ByRef xgrf As Double, ByRef ygrf As Double, ByRef xgrc As Double, ByRef ygrc As Double)
    ' Floor and ceiling give the cell edges around the point, measured from GriOrigine, so both
    ' steps must be nonzero. On a grid line floor and ceiling match, and the cell collapses to a
    ' line or a point. Example: origin 0, step 10: x = 13 gives 10 and 20, x = -3 gives -10 and 0,
    ' x = 20 gives 20 and 20.
    xgrf = m_opz.GriOrigine.x + Math.Floor((xp - m_opz.GriOrigine.x) / m_opz.GriPassoX) * m_opz.GriPassoX
    ygrf = m_opz.GriOrigine.y + Math.Floor((yp - m_opz.GriOrigine.y) / m_opz.GriPassoY) * m_opz.GriPassoY
    xgrc = m_opz.GriOrigine.x + Math.Ceiling((xp - m_opz.GriOrigine.x) / m_opz.GriPassoX) * m_opz.GriPassoX
    ygrc = m_opz.GriOrigine.y + Math.Ceiling((yp - m_opz.GriOrigine.y) / m_opz.GriPassoY) * m_opz.GriPassoY
  End Sub


  ' *****************************************************************************
  ' AggiungiGrigliaIntEle
  ' *****************************************************************************
  ''' <param name="il">Livelli di inserimento.</param>
  ''' <remarks></remarks>
  Private Sub AggiungiGrigliaIntEle(ByVal il As CadInsLivelli)

    If Not m_opz.TipoAttivo(CadTipoTrappola.GrigliaIntEle) Then Exit Sub

    Dim xgrf As Double
    Dim ygrf As Double
    Dim xgrc As Double
    Dim ygrc As Double
    CellaGriglia(xgrf, ygrf, xgrc, ygrc)

    ' Creo le 4 rette della cella
    Dim g1 As New G2dRetta(xgrf, ygrf, 1.0, 0.0)
    Dim g2 As New G2dRetta(xgrf, ygrc, 1.0, 0.0)
    Dim v1 As New G2dRetta(xgrf, ygrf, 0.0, 1.0)
    Dim v2 As New G2dRetta(xgrc, ygrf, 0.0, 1.0)

    Dim interseca As New G2dInsPunti

    ' Cerco le intersezioni degli elementi selezionati con le rette della cella
    For ieli As Integer = 0 To m_iele.Count - 1
      Dim cos As GenCoppiaStr(Of Integer, Integer) = m_iele.Item(ieli)
      Dim ele As CadElemento = il.Livello(cos.Ele1).Elemento(cos.Ele2)

      ' cerco le intersezioni con le 4 rette
      interseca.Svuota()
      ' The four calls accumulate into one set, emptied once per element. When the cursor lies on
      ' a grid line the cell collapses, two of the lines coincide, and a crossing can be added
      ' twice.
      ele.Interseca(g1, interseca)
      ele.Interseca(g2, interseca)
      ele.Interseca(v1, interseca)
      ele.Interseca(v2, interseca)

      For ii As Integer = 0 To interseca.Numero - 1
        Dim pt As G2dPunto = interseca(ii)
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.GrigliaIntEle, cos.Ele1, cos.Ele2))
      Next ii
    Next ieli
  End Sub


  ' *****************************************************************************
  ' AggiungiGrigliaIntCos
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub AggiungiGrigliaIntCos()

    If Not m_opz.TipoAttivo(CadTipoTrappola.GrigliaIntCos) Then Exit Sub

    Dim xgrf As Double
    Dim ygrf As Double
    Dim xgrc As Double
    Dim ygrc As Double
    CellaGriglia(xgrf, ygrf, xgrc, ygrc)

    ' Creo le 4 rette della cella
    Dim g1 As New G2dRetta(xgrf, ygrf, 1.0, 0.0)
    Dim g2 As New G2dRetta(xgrf, ygrc, 1.0, 0.0)
    Dim v1 As New G2dRetta(xgrf, ygrf, 0.0, 1.0)
    Dim v2 As New G2dRetta(xgrc, ygrf, 0.0, 1.0)


    ' Cerco le intersezioni delle costruzioni selezionate con le rette della cella
    Dim interseca As New G2dInsPunti
    For ieli As Integer = 0 To m_icos.Count - 1
      Dim cos As IG2dLinea = m_icos.Item(ieli)

      ' cerco le intersezioni con le 4 rette
      interseca.Svuota()
      ' Ind0 of these points is the position in m_icos.
      cos.Interseca(g1, interseca)
      cos.Interseca(g2, interseca)
      cos.Interseca(v1, interseca)
      cos.Interseca(v2, interseca)
      For ii As Integer = 0 To interseca.Numero - 1
        Dim pt As G2dPunto = interseca(ii)
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.GrigliaIntCos, ieli))
      Next ii
    Next ieli
  End Sub


  ' *****************************************************************************
  ' AggiungiGrigliaIntPro
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub AggiungiGrigliaIntPro()

    If Not m_opz.TipoAttivo(CadTipoTrappola.GrigliaIntPro) Then Exit Sub

    Dim xgrf As Double
    Dim ygrf As Double
    Dim xgrc As Double
    Dim ygrc As Double
    CellaGriglia(xgrf, ygrf, xgrc, ygrc)
    Dim dm2 As Double = m_opz.DistanzaProiezione * m_opz.DistanzaProiezione

    For ipro As Integer = 0 To m_ppr.NumeroPtPro - 1

      ' Only a projection point strictly inside the cell's x range contributes; its vertical meets
      ' the upper and lower cell edges. A point lying on a grid line, or a collapsed cell, gives
      ' nothing on this axis.
      If m_ppr(ipro).x > xgrf AndAlso m_ppr(ipro).x < xgrc Then
        Dim pt As New G2dPunto(m_ppr(ipro).x, ygrc)
        Dim dm As Double = G2d.DistanzaPuntoPunto2(m_ptr, pt)
        ' A point is kept only within DistanzaProiezione of the cursor, with both sides squared.
        If dm <= dm2 Then
          m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.GrigliaIntPro, ipro))
        End If
        pt = New G2dPunto(m_ppr(ipro).x, ygrf)
        dm = G2d.DistanzaPuntoPunto2(m_ptr, pt)
        If dm <= dm2 Then
          m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.GrigliaIntPro, ipro))
        End If
      End If

      ' Same for y: the horizontal through the projection point meets the right and left cell
      ' edges.
      If m_ppr(ipro).y > ygrf AndAlso m_ppr(ipro).y < ygrc Then
        Dim pt As New G2dPunto(xgrc, m_ppr(ipro).y)
        Dim dm As Double = G2d.DistanzaPuntoPunto2(m_ptr, pt)
        If dm <= dm2 Then
          m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.GrigliaIntPro, ipro))
        End If
        pt = New G2dPunto(xgrf, m_ppr(ipro).y)
        dm = G2d.DistanzaPuntoPunto2(m_ptr, pt)
        If dm <= dm2 Then
          m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.GrigliaIntPro, ipro))
        End If
      End If

    Next ipro
  End Sub


  ' *****************************************************************************
  ' AggiungiOrtogonaleIntEle
  ' *****************************************************************************
  ''' <param name="il">Livello di inserimento.</param>
  ''' <remarks></remarks>
  Private Sub AggiungiOrtogonaleIntEle(ByVal il As CadInsLivelli)

    If Not m_opz.TipoAttivo(CadTipoTrappola.OrtogonaleIntEle) Then Exit Sub


    ' Creo le 2 rette ortogonali per il punto chiave
    Dim g1 As New G2dRetta(m_opz.PuntoChiave.x, m_opz.PuntoChiave.y, 1.0, 0.0)
    Dim v1 As New G2dRetta(m_opz.PuntoChiave.x, m_opz.PuntoChiave.y, 0.0, 1.0)

    Dim interseca As New G2dInsPunti

    ' Cerco le intersezioni degli elementi selezionati con le rette ortogonali
    For ieli As Integer = 0 To m_iele.Count - 1
      Dim cos As GenCoppiaStr(Of Integer, Integer) = m_iele.Item(ieli)
      Dim ele As CadElemento = il.Livello(cos.Ele1).Elemento(cos.Ele2)

      ' cerco le intersezioni con g1 e v1
      interseca.Svuota()
      ele.Interseca(g1, interseca)
      ele.Interseca(v1, interseca)

      For ii As Integer = 0 To interseca.Numero - 1
        Dim pt As G2dPunto = interseca(ii)
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.OrtogonaleIntEle, cos.Ele1, cos.Ele2))
      Next ii
    Next ieli

  End Sub

  ' *****************************************************************************
  ' AggiungiOrtogonaleIntGri
  ' *****************************************************************************
  ''' <remarks></remarks>
  Private Sub AggiungiOrtogonaleIntGri()

    If Not m_opz.TipoAttivo(CadTipoTrappola.OrtogonaleIntGri) Then Exit Sub

    ' Griglia must also be active, even though only the cell computation is used here.
    If Not m_opz.TipoAttivo(CadTipoTrappola.Griglia) Then Exit Sub

    Dim xgrf As Double
    Dim ygrf As Double
    Dim xgrc As Double
    Dim ygrc As Double
    CellaGriglia(xgrf, ygrf, xgrc, ygrc)

    Dim xgfo As Double
    Dim ygfo As Double
    Dim xgco As Double
    Dim ygco As Double
    CellaGriglia(m_opz.PuntoChiave.x, m_opz.PuntoChiave.y, xgfo, ygfo, xgco, ygco)
    ' Skipped when the key point's y lies exactly on a grid line, where its own cell collapses.
    ' The comparison is exact.
    If m_opz.PuntoChiave.y <> ygfo AndAlso m_opz.PuntoChiave.y <> ygco Then
      Dim pt As G2dPunto
      ' The horizontal through the key point meets the verticals through the left and right edges
      ' of the cursor's cell, giving (xgrf, key y) and (xgrc, key y). A point is added only when
      ' the call returns 1.
      If G2d.IntersecaRette(m_opz.PuntoChiave, G2dVettore.VersoreIx, New G2dPunto(xgrf, ygrf), G2dVettore.VersoreJy, pt) = 1 Then
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.OrtogonaleIntGri))
      End If
      If G2d.IntersecaRette(m_opz.PuntoChiave, G2dVettore.VersoreIx, New G2dPunto(xgrc, ygrc), G2dVettore.VersoreJy, pt) = 1 Then
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.OrtogonaleIntGri))
      End If
    End If
    ' Same for the vertical through the key point, which meets the lower and upper cell edges at
    ' (key x, ygrf) and (key x, ygrc). Skipped when the key point's x lies exactly on a grid line.
    If m_opz.PuntoChiave.x <> xgfo AndAlso m_opz.PuntoChiave.x <> xgco Then
      Dim pt As G2dPunto
      If G2d.IntersecaRette(m_opz.PuntoChiave, G2dVettore.VersoreJy, New G2dPunto(xgrf, ygrf), G2dVettore.VersoreIx, pt) = 1 Then
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.OrtogonaleIntGri))
      End If
      If G2d.IntersecaRette(m_opz.PuntoChiave, G2dVettore.VersoreJy, New G2dPunto(xgrc, ygrc), G2dVettore.VersoreIx, pt) = 1 Then
        m_iptn.Add(New PuntoTrappola(pt, CadTipoTrappola.OrtogonaleIntGri))
      End If
    End If
  End Sub


End Class
