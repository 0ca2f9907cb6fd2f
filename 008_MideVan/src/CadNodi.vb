''' <summary>
''' Lets the user grab and drag one handle of nearby drawing elements. BloccaNodi scans the
''' selectable, modifiable levels and picks, for each element whose NodiAttivi state is set, the
''' handle nearest the pointer. It keeps only the nearest position found and marks those elements
''' NodiBloccati. The captured handles are held as PuntoNodo records in m_iptb, which every other
''' method reads. DisegnaNodiBloccati previews a move on clones, SpostaNodiBloccati applies it to
''' the real elements, and SbloccaNodi clears the marks, so SbloccaNodi must run before Svuota or
''' the next BloccaNodi, since both empty the list it walks.
''' </summary>
Public NotInheritable Class CadNodi
  '   TIPOLOGIA DEL PUNTOE
  '----------------------------------------------------------------------------------------
  Private Enum TipoPuntoNodo As Integer
    ''' <summary>
    ''' Kind of handle captured; it selects which element setter SpostaNodiBloccati and
    ''' DisegnaNodiBloccati call with the new position.
    ''' </summary>
    Controllo
    Traslazione
    Rotazione
  End Enum
  ''' <summary>
  ''' Record of one captured handle: its position at capture time plus the level, element and
  ''' control-point indices that locate it in the CadInsLivelli passed to BloccaNodi. The indices
  ''' are positions, so later methods recheck them against the current counts before use.
  ''' </summary>
  Private Class PuntoNodo
    Implements ICloneable
    Private m_pt As G2dPunto
    Private m_il As Integer
    Private m_ie As Integer
    ''' <summary>
    ''' Index of the nearest control point, or -1 when the element has none; it is read only for the
    ''' Controllo kind, though BloccaNodi fills it for the other kinds too.
    ''' </summary>
    Private m_in As Integer
    Private m_tn As TipoPuntoNodo
    Friend Sub New(ByVal pt As G2dPunto, ByVal iliv As Integer, ByVal iele As Integer, ByVal inod As Integer, ByVal tn As TipoPuntoNodo)
      m_pt = pt
      m_il = iliv
      m_ie = iele
      m_in = inod
      m_tn = tn
    End Sub
    Friend ReadOnly Property Punto() As G2dPunto
      Get
        Return m_pt
      End Get
    End Property
    Friend ReadOnly Property IndiceLivello() As Integer
      Get
        Return m_il
      End Get
    End Property
    Friend ReadOnly Property IndiceElemento() As Integer
      Get
        Return m_ie
      End Get
    End Property
    Friend ReadOnly Property IndiceNodo() As Integer
      Get
        Return m_in
      End Get
    End Property
    Friend ReadOnly Property Tipo() As TipoPuntoNodo
      Get
        Return m_tn
      End Get
    End Property
    '   Clonazione
    '--------------------------------------------------------------------------------------
    Private Function IClonableClone() As Object _
      Implements System.ICloneable.Clone
      Return Clone()
    End Function
    Friend Overloads Function Clone() As PuntoNodo
      ' Shallow copy; the record holds only fields set once in the constructor.
      Return CType(MemberwiseClone(), PuntoNodo)
    End Function
    '--------------------------------------------------------------------------------------
    Friend Class ConfrontaPerDistanza
      Implements System.Collections.IComparer, System.Collections.Generic.IComparer(Of PuntoNodo)
      ''' <summary>
      ''' Reference point; records sort nearest to it first.
      ''' </summary>
      Private m_pc As G2dPunto
      Public Sub New(ByVal pc As G2dPunto)
        m_pc = pc
      End Sub
      Public Overloads Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' In the non-generic overload Nothing sorts before any record, and two Nothing values are
        ' equal.
        If x Is Nothing AndAlso y Is Nothing Then Return 0
        If x Is Nothing Then Return -1
        If y Is Nothing Then Return 1
        Dim a, b As PuntoNodo
        a = CType(x, PuntoNodo)
        b = CType(y, PuntoNodo)
        Return Compare(a, b)
      End Function
      Public Overloads Function Compare(ByVal x As PuntoNodo, ByVal y As PuntoNodo) As Integer Implements System.Collections.Generic.IComparer(Of PuntoNodo).Compare
        '   Calcolo le distanze
        Dim distx, disty As Double
        ' Only the order of the two values matters, so the values from DistanzaPuntoPunto2 are
        ' compared as they come, with no square root.
        distx = G2d.DistanzaPuntoPunto2(m_pc, x.Punto)
        disty = G2d.DistanzaPuntoPunto2(m_pc, y.Punto)
        If distx < disty Then Return -1
        If distx > disty Then Return 1
        ' Equal distances give 0, so records at the same spot are not ordered by this comparer;
        ' their relative order after List.Sort is not fixed.
        Return 0
      End Function
    End Class
  End Class
  '----------------------------------------------------------------------------------------

  Private m_iptb As New List(Of PuntoNodo)
  ' -----------------------------------------------------------------------------
  Public Sub New(ByVal dnt As Double)
    ' dnt is handed to CadOpzNodi unchanged; Opzioni can later replace the whole options object.
    m_opz = New CadOpzNodi(dnt)
  End Sub
  ' -----------------------------------------------------------------------------
  Private m_opz As CadOpzNodi
  ''' <summary>
  ''' BloccaNodi reads Attiva as an on/off switch and DistanzaPunto as the capture radius.
  ''' </summary>
  Public Property Opzioni() As CadOpzNodi
    Get
      Return m_opz
    End Get
    Set(ByVal value As CadOpzNodi)
      m_opz = value
    End Set
  End Property
  ' -----------------------------------------------------------------------------
  Default Public ReadOnly Property Nodo(ByVal i As Integer) As G2dPunto
    Get
      ' Returns the position captured by BloccaNodi, not the element's current one; an index
      ' outside 0 to NumeroNodi-1 throws from the list.
      Return m_iptb(i).Punto
    End Get
  End Property
  Public ReadOnly Property NumeroNodi() As Integer
    Get
      Return m_iptb.Count
    End Get
  End Property
  ' -----------------------------------------------------------------------------
  Public Sub Svuota()
    ' Drops the records only; elements keep NodiBloccati until SbloccaNodi runs on the same
    ' records.
    m_iptb.Clear()
  End Sub
  ' -----------------------------------------------------------------------------
  Friend Sub BloccaNodi(ByVal il As CadInsLivelli, ByVal ptr As G2dPunto)
    ' The previous capture is discarded here without clearing its NodiBloccati marks, so callers
    ' that need them cleared run SbloccaNodi first. With Attiva off, the list stays empty and no
    ' element is marked.
    Svuota()
    If Me.m_opz.Attiva = False Then Exit Sub

    '   Compongo l'elenco dei punti
    '-----------------------------------------------------------------------------------------------
    Dim iliv, iele, kc As Integer
    Dim dir0, dir1 As Double
    Dim pele As CadElemento
    Dim livn As Integer
    Dim elen As Integer
    Dim lv As CadLivello
    For iliv = 0 To il.Numero - 1
      lv = il(iliv)
      ' Levels must be both selectable and modifiable; visibility is not checked here.
      If lv.StatoSelezionabileAttivo = True AndAlso lv.StatoModificabileAttivo = True Then
        For iele = 0 To lv.Numero - 1
          pele = lv(iele)
          If pele.StatoVerifica(Cad.EleStato.NodiAttivi) = True Then
            '   Punti traslazione
            '-------------------------------------------------------------------------------
            Dim pti As G2dPunto
            Dim pfl As Boolean
            Dim tpt As TipoPuntoNodo
            ' pfl records whether pti holds a candidate yet; pti and tpt are read only when it is
            ' set.
            pfl = False

            '   Traslazione
            If pele.PtTraAttivo Then
              pfl = True
              tpt = TipoPuntoNodo.Traslazione
              pti = pele.PtTra
            End If
            If pele.PtRotAttivo Then
              If pfl Then
                ' Strict comparisons mean that on a tie the earlier kind stays: translation beats
                ' rotation, and both beat the control point. Example: squared distances 4, 4 and 1
                ' to the translation, rotation and nearest control point pick the control point;
                ' 4, 4 and 4 keep translation.
                If G2d.DistanzaPuntoPunto2(ptr, pele.PtRot) < G2d.DistanzaPuntoPunto2(ptr, pti) Then
                  tpt = TipoPuntoNodo.Rotazione
                  pti = pele.PtRot
                End If
              Else
                pfl = True
                tpt = TipoPuntoNodo.Rotazione
                pti = pele.PtRot
              End If
            End If

            '   Punti controllo
            '-------------------------------------------------------------------------------
            elen = pele.PcNum
            ' livn stays -1 when the element has no control points; otherwise the linear scan
            ' keeps the first index with the smallest distance.
            livn = -1
            If elen > 0 Then
              livn = 0
              dir0 = G2d.DistanzaPuntoPunto2(ptr, pele.PcVal(0))
              For kc = 1 To elen - 1
                dir1 = G2d.DistanzaPuntoPunto2(ptr, pele.PcVal(kc))
                If dir1 < dir0 Then
                  dir0 = dir1
                  livn = kc
                End If
              Next
              If pfl Then
                If G2d.DistanzaPuntoPunto2(ptr, pele.PcVal(livn)) < G2d.DistanzaPuntoPunto2(ptr, pti) Then
                  tpt = TipoPuntoNodo.Controllo
                  pti = pele.PcVal(livn)
                End If
              Else
                pfl = True
                tpt = TipoPuntoNodo.Controllo
                pti = pele.PcVal(livn)
              End If
            End If

            If pfl = True Then
              dir0 = G2d.DistanzaPuntoPunto2(ptr, pti)
              ' dir0 is treated as a squared distance, so its square root is compared with the
              ' radius, and the bound is strict. Example: DistanzaPunto 5 admits a squared
              ' distance of 16 (4 < 5) but not 25.
              If Math.Sqrt(dir0) < Me.Opzioni.DistanzaPunto Then
                m_iptb.Add(New PuntoNodo(pti, iliv, iele, livn, tpt))
              End If
            End If
          End If
        Next iele
      End If
    Next iliv

    '   Ordino per distanza dal punto definito dal mouse e elimino eventuali sovrapposizioni
    '-------------------------------------------------------------------------------------
    Dim lk, lens, ldel As Integer
    Dim pni, pnj As PuntoNodo
    If m_iptb.Count > 0 Then
      ' After sorting nearest first, only the leading run of records whose point equals the first
      ' one is kept; everything farther is removed. Example: sorted points (1,1), (1,1), (2,2)
      ' leave the two at (1,1), so coincident handles of several elements are dragged together.
      m_iptb.Sort(New PuntoNodo.ConfrontaPerDistanza(ptr))
      pni = m_iptb(0)
      lk = 0
      For lens = 1 To m_iptb.Count - 1
        pnj = m_iptb(lens)
        If pni.Punto.Equals(pnj.Punto) = False Then Exit For
        lk = lens
      Next
      ldel = m_iptb.Count - (lk + 1)
      ' lk is the last index of that run, so ldel counts the records after it; with a single
      ' record ldel is 0 and nothing is removed.
      If ldel > 0 Then m_iptb.RemoveRange(lk + 1, ldel)
    End If

    '   Definisco i nodi bloccati
    '-----------------------------------------------------------------------------------------------
    For lens = 0 To m_iptb.Count - 1
      pni = m_iptb(lens)
      ' Indices come straight from the scan above, so they still fit the levels and need no bounds
      ' check here.
      lv = il(pni.IndiceLivello)
      pele = lv(pni.IndiceElemento)
      pele.StatoAggiungi(Cad.EleStato.NodiBloccati)
    Next
  End Sub
  ' -----------------------------------------------------------------------------
  Friend Sub SbloccaNodi(ByVal il As CadInsLivelli)
    Dim lens As Integer
    Dim pni As PuntoNodo
    Dim pele As CadElemento
    Dim lv As CadLivello
    For lens = 0 To m_iptb.Count - 1
      pni = m_iptb(lens)
      ' Indices are rechecked because levels or elements may have been removed since the capture;
      ' records that no longer fit are skipped, and the list itself is left intact.
      If pni.IndiceLivello >= 0 And pni.IndiceLivello < il.Numero Then
        lv = il(pni.IndiceLivello)
        If pni.IndiceElemento >= 0 And pni.IndiceElemento < lv.Numero Then
          pele = lv(pni.IndiceElemento)
          pele.StatoElimina(Cad.EleStato.NodiBloccati)
        End If
      End If
    Next
  End Sub
  ' -----------------------------------------------------------------------------
  Friend Sub SpostaNodiBloccati(ByVal il As CadInsLivelli, ByVal ptr As G2dPunto)
    Dim lens As Integer
    Dim pni As PuntoNodo
    Dim lv As CadLivello
    ' Writes ptr into the captured handle of each element by kind; the level must still be
    ' modifiable, and a control-point index must be below the element's current count.
    For lens = 0 To m_iptb.Count - 1
      pni = m_iptb(lens)
      If pni.IndiceLivello >= 0 And pni.IndiceLivello < il.Numero Then
        lv = il(pni.IndiceLivello)
        If lv.StatoModificabileAttivo = True Then
          If pni.IndiceElemento >= 0 And pni.IndiceElemento < lv.Numero Then
            Select Case pni.Tipo
              Case TipoPuntoNodo.Controllo
                If pni.IndiceNodo >= 0 And pni.IndiceNodo < lv.ElementoNumeroPc(pni.IndiceElemento) Then
                  lv.ElementoPcImposta(pni.IndiceElemento, pni.IndiceNodo, ptr, True)
                End If
              Case TipoPuntoNodo.Traslazione
                lv.ElementoPtTraImposta(pni.IndiceElemento, ptr, True)
              Case TipoPuntoNodo.Rotazione
                lv.ElementoPtRotImposta(pni.IndiceElemento, ptr, True)
            End Select
          End If
        End If
      End If
    Next
  End Sub
  ' -----------------------------------------------------------------------------
  Friend Sub DisegnaNodiBloccati(ByVal il As CadInsLivelli, ByVal ptr As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
    '   Disegno
    Dim lens As Integer
    Dim pni As PuntoNodo
    Dim lv As CadLivello
    Dim pele, ele As CadElemento
    ' Previews the move without touching the real elements: each is cloned, NodiAttivi and
    ' NodiBloccati are cleared on the copy, the handle is set to ptr there, and the copy is drawn
    ' with its nodes. Only visible levels are drawn.
    For lens = 0 To m_iptb.Count - 1
      pni = m_iptb(lens)
      If pni.IndiceLivello >= 0 And pni.IndiceLivello < il.Numero Then
        lv = il(pni.IndiceLivello)
        If lv.StatoVisibileAttivo = True Then
          If pni.IndiceElemento >= 0 And pni.IndiceElemento < lv.Numero Then
            pele = lv(pni.IndiceElemento)
            Select Case pni.Tipo
              Case TipoPuntoNodo.Controllo
                If pni.IndiceNodo >= 0 And pni.IndiceNodo < pele.PcNum Then
                  ele = pele.Clone
                  ele.StatoElimina(Cad.EleStato.NodiAttivi)
                  ele.StatoElimina(Cad.EleStato.NodiBloccati)
                  ' When the setter refuses the position, the copy is marked NonValido and is
                  ' still drawn.
                  If Not ele.PcImposta(pni.IndiceNodo, ptr, False) Then
                    ele.StatoAggiungi(Cad.EleStato.NonValido)
                  End If
                  ele.Disegna(dis, tr_rf, tr_fd, ist, opzd)
                  ele.DisegnaNodi(dis, tr_rf, tr_fd, opzd)
                End If
              Case TipoPuntoNodo.Traslazione
                ele = pele.Clone
                ele.StatoElimina(Cad.EleStato.NodiAttivi)
                ele.StatoElimina(Cad.EleStato.NodiBloccati)
                If Not ele.PtTraImposta(ptr, False) Then
                  ele.StatoAggiungi(Cad.EleStato.NonValido)
                End If
                ele.Disegna(dis, tr_rf, tr_fd, ist, opzd)
                ele.DisegnaNodi(dis, tr_rf, tr_fd, opzd)
              Case TipoPuntoNodo.Rotazione
                ele = pele.Clone
                ele.StatoElimina(Cad.EleStato.NodiAttivi)
                ele.StatoElimina(Cad.EleStato.NodiBloccati)
                If Not ele.PtRotImposta(ptr, False) Then
                  ele.StatoAggiungi(Cad.EleStato.NonValido)
                End If
                ele.Disegna(dis, tr_rf, tr_fd, ist, opzd)
                ele.DisegnaNodi(dis, tr_rf, tr_fd, opzd)
            End Select
          End If
        End If
      End If
    Next
  End Sub
End Class
