Partial Public NotInheritable Class GeoMuroSpintaCuneo
  Implements IErrAutoDiagnosi


#Region "Definizione delle classi ausiliarie"

  ''' <summary>
  ''' Dati calcolati dei profili di calcolo.
  ''' </summary>
  ''' <remarks></remarks>
  Partial Public NotInheritable Class DatiProfili

    Private m_prmor_pol As G2dPolilinea
    Private m_prmco_pol As G2dPolilinea
    Private m_prtor_pol As G2dPolilinea
    Private m_prtco_pol As G2dPolilinea

    Private m_prmor_mat As List(Of MaterialeContatto)
    Private m_prmco_mat As List(Of MaterialeContatto)

    Private m_angmen As Double

    ''' <summary>
    ''' Definizione delle variabili di calcolo: 
    ''' individuazione dei profili di calcolo a partire da quelli ricavati dall'intersezione.
    ''' </summary>
    ''' <param name="prf_ter">Profilo del terreno.</param>
    ''' <param name="pi">Punto di intersezione.</param>
    ''' <param name="ii">Tipo di intersezione.</param>
    ''' <param name="prec">Precisione di calcolo.</param>
    Private Sub DefinisciProfiloTerrenoOriginaleDaIntersezione(ByVal prf_ter As G2dPolilinea, ByVal pi As G2dPunto, ByVal ii As Integer, ByVal prec As Double)

      Select Case ii
        Case -2
          m_prtor_pol.Aggiungi(m_prmor_pol(0))
          ' Without a ground crossing, the ground profile is two points. The first is the wall's
          ' first vertex. The second is offset from it by the wall's y extent (first minus last
          ' vertex), passed as the first Traslato argument.
          m_prtor_pol.Aggiungi(m_prmor_pol(0).Traslato(m_prmor_pol(0).y - m_prmor_pol(m_prmor_pol.NumVertici - 1).y, 0.0))
        Case -1
          m_prtor_pol = prf_ter.Clone()
          ' Distances are compared squared against prec * prec throughout, to avoid a square root.
          If G2d.DistanzaPuntoPunto2(m_prmor_pol(0), m_prtor_pol(0)) > prec * prec Then
            m_prtor_pol.Inserisci(m_prmor_pol(0), 0)
          Else
            m_prtor_pol(0) = m_prmor_pol(0)
          End If
        Case Else
          ' The crossing point is skipped when it coincides with the next ground vertex, so no
          ' zero-length segment is created.
          If G2d.DistanzaPuntoPunto2(pi, prf_ter(ii + 1)) > prec * prec Then
            m_prtor_pol.Aggiungi(pi)
          End If
          For i As Integer = ii + 1 To prf_ter.NumVertici - 1
            m_prtor_pol.Aggiungi(prf_ter(i))
          Next i
          ' The ground profile must start exactly at the wall's first vertex, the point both
          ' profiles share.
          m_prtor_pol(0) = m_prmor_pol(0)
          ' When only one vertex is left, an offset point is added so the profile keeps at least
          ' two vertices.
          If m_prtor_pol.NumVertici = 1 Then
            m_prtor_pol.Aggiungi(m_prmor_pol(0).Traslato(m_prmor_pol(0).y - m_prmor_pol(m_prmor_pol.NumVertici - 1).y, 0.0))
          End If
      End Select

    End Sub

    ''' <summary>
    ''' Individuazione dei profili di calcolo.
    ''' </summary>
    ''' <param name="prec">Precisione di calcolo.</param>
    Private Function DefinisciProfiliDiCalcolo(ByVal prec As Double) As Boolean
      ' m_angmen is in degrees, while the angle returned by Angolo is compared in radians.
      Dim alfmen As Double = m_angmen * Math.PI / 180.0

      'Controllo sufficiente per la terminazione dell'array
      Dim ip0 As Integer = 0

      '-------------------------------------
      'Controllo sulle superfici di soluzione
      '-------------------------------------
      'Cerca se esiste una superficie di soluzione
      Dim bfound As Boolean = False
      For i As Integer = 0 To m_prmor_pol.NumVertici - 2
        If m_prmor_pol(i).x < m_prmor_pol(i + 1).x Then
          Dim segmento As New G2dVettore(m_prmor_pol(i), m_prmor_pol(i + 1))
          Dim angsup As Double = segmento.Angolo(G2dVettore.VersoreIx)
          ' A shelf is a segment running toward greater x whose angle from the x axis lies between
          ' 0 and m_angmen.
          If angsup >= 0.0 AndAlso angsup <= alfmen Then
            bfound = True
            Exit For
          End If
        End If
      Next i

      'No ----> definizioni dei profili completato e solutore in teoria inutile
      If Not bfound Then
        'definisci i profili già calcolati dall'intersezione
        m_prtco_pol = m_prtor_pol
        ' Without any shelf, the calculation profiles take the original ones directly and the
        ' solver has nothing to adjust.
        m_prmco_pol = m_prmor_pol
        m_prmco_mat = m_prmor_mat
        Return True 'no this case
      End If

      'Si ----> individue i profili di calcolo [m_prtco_pol, m_prmco_pol]
      'considerazione iniziale superfice a ribaltamento esterno
      'la cui parte orizzontale riguarda tutto il terreno
      m_prmco_pol.Aggiungi(m_prmor_pol(m_prmor_pol.NumVertici - 1))
      ' -3 means no ground start index has been found yet.
      ip0 = -3

      ' The scan goes from the last wall segment toward the first.
      Dim isc As Integer = m_prmor_pol.NumVertici - 2
      Do While isc >= 0
        'verifica se c'è una superficie a quella quota
        Dim bsup As Boolean = False
        If m_prmor_pol(isc).x < m_prmor_pol(isc + 1).x Then
          Dim segmento As New G2dVettore(m_prmor_pol(isc), m_prmor_pol(isc + 1))
          Dim angsup As Double = segmento.Angolo(G2dVettore.VersoreIx)
          If angsup >= 0.0 AndAlso angsup <= alfmen Then
            bsup = True
          End If
        End If

        If bsup Then
          'cerca il parametro iniziale della superficie a quella quota 
          Dim ip1 As Integer = -3
          Dim pi1 As New G2dPunto
          IntersecaProfiloTerrenoConRaggio(m_prtor_pol, m_prmor_pol(isc + 1), G2dVettore.VersoreJy, pi1, ip1, prec)
          '  ginocchiello superiore terreno
          Dim idx As Integer = -1
          Dim pinext As New G2dPunto
          Dim pialt As New G2dPunto
          Dim sbinext As Integer
          For ipre As Integer = isc - 1 To 0 Step -1
            ' A result of 2 means two points were found on the ray; the lower one is kept.
            sbinext = G2d.IntersecaSegmentoRaggio(m_prmor_pol(ipre), m_prmor_pol(ipre + 1), m_prmor_pol(isc + 1), G2dVettore.VersoreJy, pinext, pialt, prec)
            If sbinext = 2 Then
              sbinext = 1
              If pinext.y > pialt.y Then
                pinext = pialt
              End If
            End If

            If sbinext = 1 Then
              'segmento superiore trovato
              idx = ipre
              Exit For
            End If
          Next ipre
          '  codice di intercessione
          If (idx >= 0 AndAlso ip1 <> -3 AndAlso pinext.y < pi1.y) OrElse (idx >= 0 AndAlso ip1 = -3) Then
            'si considera la superficie di ribaltamento interno
            m_prmco_pol.Inserisci(pinext, 0)
            m_prmco_mat.Insert(0, MaterialeContatto.Terreno)
            If G2d.DistanzaPuntoPunto2(pinext, m_prmor_pol(idx)) > prec * prec Then
              m_prmco_pol.Inserisci(m_prmor_pol(idx), 0)
              m_prmco_mat.Insert(0, MaterialeContatto.Muro)
            End If
            ' Wall segments hidden under the overhang are skipped.
            isc = idx - 1

            'verifica se il ciclo debba o meno, terminare
            If isc >= 0 Then Continue Do
            ' The overhang reaches the first wall segment, so the ground starts from index 0.
            ip0 = 0
          ElseIf (idx >= 0 AndAlso ip1 <> -3 AndAlso pinext.y >= pi1.y) OrElse (idx < 0 AndAlso ip1 <> -3) Then
            'si considera la superfice precedente
            If G2d.DistanzaPuntoPunto2(pi1, m_prmco_pol(0)) > prec * prec Then
              m_prmco_pol.Inserisci(pi1, 0)
              m_prmco_mat.Insert(0, MaterialeContatto.Terreno)
            End If
            ' Either the ground is hit no lower than the wall, or only the ground is hit. The
            ' calculation ground profile then resumes after ground segment ip1.
            ip0 = ip1
          Else
            'i profili di calcolo di default sono quelli originali
            m_prtco_pol = m_prtor_pol
            m_prmco_pol = m_prmor_pol
            m_prmco_mat = m_prmor_mat
            Return False
          End If

          Exit Do
        Else
          m_prmco_pol.Inserisci(m_prmor_pol(isc), 0)
          m_prmco_mat.Insert(0, MaterialeContatto.Muro)
          isc = isc - 1
          If isc = 0 Then ip0 = 0
        End If
      Loop

      '-------------------------------------
      'Controllo sul profilo del terreno
      '-------------------------------------
      'il caso con distacco ma senza ribaltamento
      If ip0 = -3 OrElse ip0 = -1 Then
        m_prtco_pol = m_prtor_pol
        m_prmco_pol = m_prmor_pol
        m_prmco_mat = m_prmor_mat
        Return False
      End If

      'Aggiorna le variabili di calcolo
      If ip0 = 0 AndAlso G2d.DistanzaPuntoPunto2(m_prmco_pol(0), m_prtor_pol(0)) <= prec * prec Then
        m_prtco_pol = m_prtor_pol
      Else
        If ip0 = -2 Then
          ' -2 gives a two-point ground profile built in the same way as in
          ' DefinisciProfiloTerrenoOriginaleDaIntersezione.
          m_prtco_pol.Aggiungi(m_prmco_pol(0))
          Dim ytraslato As Double = m_prmor_pol(0).y - m_prmor_pol(m_prmor_pol.NumVertici - 1).y
          m_prtco_pol.Aggiungi(m_prtco_pol(0).Traslato(ytraslato, 0.0))
        Else
          m_prtco_pol.Aggiungi(m_prmco_pol(0))
          ' Ground vertex ip0 + 1 is dropped if it coincides with the new start, to avoid a
          ' zero-length segment.
          If G2d.DistanzaPuntoPunto2(m_prmco_pol(0), m_prtor_pol(ip0 + 1)) > prec * prec Then
            m_prtco_pol.Aggiungi(m_prtor_pol(ip0 + 1))
          End If
          For i As Integer = ip0 + 2 To m_prtor_pol.NumVertici - 1
            m_prtco_pol.Aggiungi(m_prtor_pol(i))
          Next i
          'caso particolare
          If m_prtco_pol.NumVertici = 1 Then
            Dim ytraslato As Double = m_prmor_pol(0).y - m_prmor_pol(m_prmor_pol.NumVertici - 1).y
            m_prtco_pol.Aggiungi(m_prtco_pol(0).Traslato(ytraslato, 0.0))
          End If
        End If
      End If

      Return True

    End Function

    ''' <summary>
    ''' Suddivide il profilo del muro in corrispondenza dei diversi strati del terreno.
    ''' </summary>
    ''' <param name="prm_pol">Polilinea del profilo del muro (in input e in output).</param>
    ''' <param name="prm_mat">Materiale del profilo del muro (in input e in output).</param>
    ''' <param name="prm_ist">Strato corrispondente ad ogni tratto del muro (in output).</param>
    ''' <param name="str_ds">Lista dei dati ricavati dallo strato (in input).</param>
    ''' <param name="prec">Precisione di calcolo (in input).</param>
    Private Function SuddividiProfiloMuroPerStrati(ByVal prm_pol As G2dPolilinea, ByVal prm_mat As List(Of MaterialeContatto), ByVal prm_ist As List(Of Integer), ByVal str_ds As List(Of DatiStrato), ByVal prec As Double) As Boolean
      'Individua lo strato del terreno che corrisponde al punto di inizio del profilo del muro
      Dim istr_i As Integer = CercaStratoDaPunto(str_ds, prm_pol(0))
      If istr_i < 0 Then
        Return False
      End If

      'Strato corrispondente al punto iniziale
      For i As Integer = 0 To prm_pol.NumVertici - 2
        prm_ist.Add(istr_i)
      Next i

      'Strati successivi a quello corrispondente al punto iniziale
      Dim jv As Integer = 0
      ' Layers are assumed ordered so that each later one crosses the wall further along; the
      ' search resumes from jv.
      For istr As Integer = istr_i + 1 To str_ds.Count - 1
        'Ricerca dell'intersezione dei segmenti a partire dalla posizione j1=i1
        For iv As Integer = jv To prm_pol.NumVertici - 2
          Dim pi As New G2dPunto
          Dim ii As Integer = G2d.IntersecaSegmentoRetta(prm_pol(iv), prm_pol(iv + 1), str_ds(istr).PuntoStrato, str_ds(istr).VettoreStrato, pi, prec)
          ' A result of 2 is treated as a crossing at the segment's end vertex.
          If ii = 2 Then
            ii = 1
            pi = prm_pol(iv + 1)
          End If
          If ii = 1 Then
            'Eventuale suddivisione del profilo del muro in corrispondenza dell'intersezione
            If G2d.DistanzaPuntoPunto2(prm_pol(iv), pi) <= prec * prec Then
              jv = iv
            ElseIf G2d.DistanzaPuntoPunto2(prm_pol(iv + 1), pi) <= prec * prec Then
              jv = iv + 1
            Else
              ' Splitting copies the material and layer of the split segment, so prm_pol, prm_mat
              ' and prm_ist stay aligned per segment.
              prm_pol.Inserisci(pi, iv + 1)
              prm_mat.Insert(iv + 1, prm_mat(iv))
              prm_ist.Insert(iv + 1, prm_ist(iv))
              jv = iv + 1
            End If

            'Assegnazione corrispondenza strato-profilo
            For ip As Integer = jv To prm_ist.Count - 1
              prm_ist(ip) = istr
            Next ip

            ' Only the first crossing of each layer is used.
            Exit For
          End If
        Next iv
      Next istr

      Return True
    End Function

    ''' <summary>
    ''' Determina le tipologie di contatto tra il muro ed il terreno.
    ''' </summary>
    ''' <param name="prm_pol">Polilinea del profilo del muro (in input).</param>
    ''' <param name="prm_mat">Materiale del profilo del muro (in input e in output).</param>
    ''' <param name="prm_ist">Elenco degli strati corrispondenti ai tratti del muro (in input).</param>
    ''' <param name="str_ds">Lista dei dati ricavati dagli strati (in input).</param>
    ''' <param name="osp">Opzioni per la definizione delle spinte (in input).</param>
    ''' <param name="prec">Precisione di calcolo (in input).</param>
    Private Function ControllaProfiloMuro(ByVal prm_pol As G2dPolilinea, ByVal prm_mat As List(Of MaterialeContatto), ByVal prm_ist As List(Of Integer), ByVal str_ds As List(Of DatiStrato), ByVal osp As OpzioniSpinta, ByVal prec As Double) As Boolean
      'Controlla le mensole non in contatto con il terreno
      Dim alfmen As Double = m_angmen * Math.PI / 180.0

      ' Segments in ground contact are left as they are; the others may become overhangs or
      ' detached.
      For jv As Integer = 0 To prm_pol.NumVertici - 2
        If prm_mat(jv) <> MaterialeContatto.Terreno Then
          ' The vector runs from the segment's end to its start, so u < 0 means the segment runs
          ' toward greater x.
          Dim vet As New G2dVettore(prm_pol(jv + 1), prm_pol(jv))
          If vet.Modulo2 <= prec * prec Then
            prm_mat(jv) = MaterialeContatto.MuroDistacco
          ElseIf vet.u < 0 Then
            Dim vex As New G2dVettore(-1.0, 0.0)
            Dim alfa As Double = vet.Angolo(vex) 'vex - vet
            If alfa >= 0 AndAlso alfa <= alfmen Then
              'Definizione della mensola
              prm_mat(jv) = MaterialeContatto.MuroMensola
            End If
          ElseIf vet.u > 0 Then
            ' The segment runs toward smaller x. It is detached when the slip direction for its
            ' layer's Fi rises more steeply (v over length) than the segment. Vertical segments (u
            ' = 0) keep their material.
            Dim kstr As Integer = prm_ist(jv)
            Dim ssp As G2dVettore = osp.VersoreSuperficie(str_ds(kstr).Fi)
            Dim tanv As Double = vet.v / vet.Modulo
            Dim tans As Double = ssp.v / ssp.Modulo

            If tans > tanv Then
              prm_mat(jv) = MaterialeContatto.MuroDistacco
            End If
          End If
        End If
      Next jv

    End Function

    ''' <summary>
    ''' Suddivide i profili in corrispondenza di stati particolari
    ''' per la definizione del profilo di riempimento.
    ''' </summary>
    ''' <param name="prm_pol">Polilinea del profilo del muro (in input e in output).</param>
    ''' <param name="str_dr">Dati del riempimento (in input).</param>
    ''' <param name="prec">Precisione di calcolo (in input).</param>
    Private Sub SuddividiTerrenoPerRiempimento(ByVal prm_pol As G2dPolilinea, ByVal str_dr As DatiRiempimento, ByVal prec As Double)
      If str_dr.Attivo Then
        For iv As Integer = 0 To prm_pol.NumVertici - 2
          ' The scan stops once a vertex is at or beyond X - prec, either because a vertex already
          ' lies on X or because the profile starts past it.
          If prm_pol(iv).x > str_dr.X - prec Then
            Exit For
          End If
          If prm_pol(iv + 1).x > str_dr.X + prec Then
            ' The fraction is measured along x. For a segment from x = 2 to x = 6 and X = 3, par =
            ' 0.25. The denominator is at least 2 * prec, since the start lies at or before X -
            ' prec and the end beyond X + prec.
            Dim par As Double = (str_dr.X - prm_pol(iv).x) / (prm_pol(iv + 1).x - prm_pol(iv).x)
            Dim pm As G2dPunto = G2d.PuntoMedio(prm_pol(iv), prm_pol(iv + 1), par)
            prm_pol.Inserisci(pm, iv + 1)
            Exit For
          End If
        Next
      End If
    End Sub

  End Class

  ''' <summary>
  ''' Dati calcolati relativi al profilo della falda.
  ''' </summary>
  ''' <remarks></remarks>
  Public NotInheritable Class DatiProfiloFalda

    Private m_prflb_pol As G2dPolilinea
    Private m_prflb_mat As List(Of MaterialeContattoFalda)

    Private m_angmen As Double

    ''' <summary>
    ''' Costruttore della classe.
    ''' </summary>
    Friend Sub New()
      m_prflb_pol = New G2dPolilinea
      m_prflb_mat = New List(Of MaterialeContattoFalda)

      ' Default overhang angle, used at the comparison in DefinisciProfiloFalda.
      m_angmen = 30.0
    End Sub

    ''' <summary>
    ''' Costruttore con dimensionamento della classe.
    ''' </summary>
    ''' <param name="prf_mur">Profilo del muro.</param>
    ''' <param name="pc">Punto medio della base del muro (vertice comune alle polilinee).</param>
    ''' <param name="fal_df">Dati della falda.</param>
    ''' <param name="prec">Precisione di calcolo.</param>
    Friend Sub New(ByVal prf_mur As G2dPolilinea, ByVal pc As G2dPunto, ByVal fal_df As DatiFalda, ByVal prec As Double)
      Me.New()

      Calcola(prf_mur, pc, fal_df, prec)
    End Sub

    ''' <summary>
    ''' Dati calcolati dei profili relativi al profilo di riempimento.
    ''' </summary>
    Public ReadOnly Property ProfiloFalda As G2dPolilinea
      Get
        Return m_prflb_pol
      End Get
    End Property

    ''' <summary>
    ''' Dati calcolati dei profili relativi alla falda.
    ''' </summary>
    Public ReadOnly Property MaterialeProfiloFalda As IList(Of MaterialeContattoFalda)
      Get
        Return m_prflb_mat
      End Get
    End Property

    ''' <summary>
    ''' Calcola il profilo della falda.
    ''' </summary>
    ''' <param name="prf_mur">Profilo del muro.</param>
    ''' <param name="pc">Punto medio della base del muro (vertice comune alle polilinee).</param>
    ''' <param name="fal_df">Dati della falda.</param>
    ''' <param name="prec">Precisione di calcolo.</param>
    Friend Sub Calcola(ByVal prf_mur As G2dPolilinea, ByVal pc As G2dPunto, ByVal fal_df As DatiFalda, ByVal prec As Double)
      ' Clearing first means an inactive water table, a wall with fewer than two vertices, or a
      ' failed build all leave empty lists.
      SvuotaDati()

      If prf_mur.NumVertici <= 1 Then
        Return
      End If

      If Not fal_df.Attiva Then
        Return
      End If

      If Not DefinisciProfiloFalda(prf_mur, pc, fal_df, prec) Then
        SvuotaDati()
      End If
    End Sub

    ''' <summary>
    ''' Svuota i dati della falda.
    ''' </summary>
    Private Sub SvuotaDati()
      m_prflb_pol.Svuota()
      m_prflb_mat.Clear()
    End Sub

    ''' <summary>
    ''' Definisce i valori di calcolo: profilo della falda.
    ''' </summary>
    ''' <param name="prf_mur">Profilo del muro.</param>
    ''' <param name="pc">Punto medio della base del muro (vertice comune alle polilinee).</param>
    ''' <param name="fal_df">Dati della falda.</param>
    ''' <param name="prec">Precisione di calcolo.</param>
    Private Function DefinisciProfiloFalda(ByVal prf_mur As G2dPolilinea, ByVal pc As G2dPunto, ByVal fal_df As DatiFalda, ByVal prec As Double) As Boolean
      m_prflb_pol.Svuota()

      If prf_mur.NumVertici < 2 Then
        Return False
      Else 'len(prf_mur) > 1
        If Not fal_df.Attiva Then
          Return True
        End If
      End If

      'Controllo punto iniziale
      Dim qfal As Double = prf_mur(0).y
      For i As Integer = 0 To prf_mur.NumVertici - 1
        qfal = Math.Min(qfal, fal_df.Quota(prf_mur(i).x))
      Next i
      ' If the water is not above pc by more than prec, there is no profile, and the result is
      ' still True.
      If qfal - pc.y <= prec Then
        Return True
      End If

      Dim ifine As Integer = -1 'indice della sezione del muro

      'Costruisce le polilinee
      Dim id1 As Integer
      Dim pi1 As G2dPunto
      Dim pi2 As G2dPunto
      ' The search runs from the last segment for the one that contains pc.
      For i As Integer = prf_mur.NumVertici - 2 To 0 Step -1
        If G2d.DistanzaPuntoSegmento2(pc, prf_mur(i + 1), prf_mur(i)) <= prec * prec Then
          ifine = i
          Exit For
        End If
      Next i

      If ifine < 0 Then
        id1 = -1
        For i As Integer = prf_mur.NumVertici - 2 To 0 Step -1
          ' A vertical ray goes up from pc into the wall; of two hits, the lower is kept.
          Dim idx As Integer = G2d.IntersecaSegmentoRaggio(prf_mur(i + 1), prf_mur(i), pc, G2dVettore.VersoreJy, pi1, pi2, prec)
          If idx = 2 Then
            idx = 1
            If pi1.y > pi2.y Then
              pi1 = pi2
            End If
          End If
          If idx = 1 Then
            id1 = i
            Exit For
          End If
        Next i
        If id1 >= 0 Then
          ' If the wall is hit at or above the water level, the profile is the vertical from the
          ' water level down to pc.
          If pi1.y >= qfal - prec Then
            m_prflb_pol.Aggiungi(New G2dPunto(pc.x, qfal))
            m_prflb_pol.Aggiungi(pc)
            m_prflb_mat.Add(MaterialeContattoFalda.Falda)
            Return True
          End If

          ' Otherwise the profile runs from pc to the wall hit, then continues up the wall from
          ' segment id1.
          m_prflb_pol.Aggiungi(pi1)
          m_prflb_pol.Aggiungi(pc)
          m_prflb_mat.Add(MaterialeContattoFalda.Falda)
          ifine = id1
        Else
          ' With no wall above pc, the profile is the vertical from the water level to pc.
          m_prflb_pol.Aggiungi(New G2dPunto(pc.x, qfal))
          m_prflb_pol.Aggiungi(pc)
          m_prflb_mat.Add(MaterialeContattoFalda.Falda)
          Return True
        End If
      Else
        m_prflb_pol.Aggiungi(pc)
      End If

      ' If pc is vertex ifine, that vertex is already the profile's start. At vertex 0 there is
      ' nothing above it.
      If G2d.DistanzaPuntoPunto2(pc, prf_mur(ifine)) <= prec * prec Then
        If ifine = 0 Then
          Return True
        End If
        ifine -= 1
      End If

      ' Vertices are prepended, so the finished profile runs from the top down to pc.
      For i As Integer = ifine To 0 Step -1
        Dim p0 As G2dPunto = m_prflb_pol(0)
        Dim p1 As G2dPunto = prf_mur(i)
        If G2d.DistanzaPuntoPunto2(p0, p1) <= prec * prec Then
          Continue For
        End If
        ' A vertex above the water is replaced by the point at y = qfal on the segment. For
        ' example, with p0.y = 1, p1.y = 5 and qfal = 3, the point lies halfway.
        If p1.y > qfal AndAlso p1.y > p0.y Then
          'Intersecazione
          p1 = p0 + (qfal - p0.y) / (p1.y - p0.y) * (p1 - p0)
        End If
        If G2d.DistanzaPuntoPunto2(m_prflb_pol(0), p1) > prec * prec Then
          m_prflb_pol.Inserisci(p1, 0)
          m_prflb_mat.Insert(0, MaterialeContattoFalda.Muro)
          Dim v1 As New G2dVettore(m_prflb_pol(1), m_prflb_pol(0))
          If v1.u < 0 Then
            Dim vex As New G2dVettore(-1.0, 0.0)
            Dim alfa As Double = v1.Angolo(vex) 'vex - vet
            If alfa >= 0 AndAlso alfa <= m_angmen * Math.PI / 180.0 Then
              'Definizione della mensola
              m_prflb_mat(0) = MaterialeContattoFalda.MuroMensola
            End If
          End If
        End If
        ' The walk stops once the profile has reached the water level within prec.
        If qfal - m_prflb_pol(0).y <= prec Then
          Exit For
        End If
      Next i

      Return True

    End Function

  End Class

  ''' <summary>
  ''' Dati calcolati relativi alla superficie di scivolamento.
  ''' </summary>
  ''' <remarks></remarks>
  Partial Public NotInheritable Class DatiSuperficieScivolamento

    Private m_ssc_pol As G2dPolilinea
    Private m_ssc_ist As List(Of Integer)
    Private m_ssc_ip0 As Integer
    Private m_ssc_ip1 As Integer
    Private m_ssc_tp1 As MaterialeContatto

    ''' <summary>
    ''' Costruttore vuoto.
    ''' </summary>
    Friend Sub New()
      m_ssc_pol = New G2dPolilinea
      m_ssc_ist = New List(Of Integer)
      ' -1 marks an index that has not been set.
      m_ssc_ip0 = -1
      m_ssc_ip1 = -1
      m_ssc_tp1 = MaterialeContatto.Terreno
    End Sub

    ''' <summary>
    ''' Costruttore con dimensionamento della classe.
    ''' </summary>
    ''' <param name="dpro">Profili calcolati originali e per il calcolo.</param>
    ''' <param name="pc_mur">Punto di inizio della superficie paricolarizzato.</param>
    ''' <param name="ic_mur">Indici del profilo del muro associati al punto particolarizzato.</param>
    ''' <param name="str_ds">Dati calcolati degli strati.</param>
    ''' <param name="str_dr">Dati calcolati del riempimento.</param>
    ''' <param name="osp">Opzioni per la definizione delle spinte.</param>
    ''' <param name="prec">Precisione di calcolo.</param>
    Friend Sub New(ByVal dpro As DatiProfili, ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, ByVal str_ds As List(Of DatiStrato), ByVal str_dr As DatiRiempimento, ByVal osp As OpzioniSpinta, ByVal prec As Double)

      Me.New()

      Calcola(dpro, pc_mur, ic_mur, str_ds, str_dr, osp, prec)

    End Sub

    ''' <summary>
    ''' Dati della superficie di scivolamento calcolati.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Superficie As G2dPolilinea
      Get
        Return m_ssc_pol
      End Get
    End Property

    ''' <summary>
    ''' Indici corrispondenti agli strati associati ad ogni tratto della superficie.
    ''' </summary>
    Public ReadOnly Property StratoSuperficie As IList(Of Integer)
      Get
        Return m_ssc_ist
      End Get
    End Property

    ''' <summary>
    ''' Indicazione dell'indice del profilo del muro associato al punto di inizio.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property IndiceInizio As Integer
      Get
        Return m_ssc_ip0
      End Get
    End Property

    ''' <summary>
    ''' Indicazione dell'indice del profilo del muro associato al punto finale.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property IndiceFine As Integer
      Get
        Return m_ssc_ip1
      End Get
    End Property

    ''' <summary>
    ''' Indicazione delle tipologie di contatto su c ui termina la superficie.
    ''' </summary>
    Public ReadOnly Property TipoFine As MaterialeContatto
      Get
        Return m_ssc_tp1
      End Get
    End Property

    ''' <summary>
    ''' Calcola i dati per la definizione della superficie di scivolamento.
    ''' </summary>
    ''' <param name="dpro">Profili calcolati originali e per il calcolo.</param>
    ''' <param name="pc_mur">Punto di inizio della superficie paricolarizzato.</param>
    ''' <param name="ic_mur">Indici del profilo del muro associati al punto particolarizzato.</param>
    ''' <param name="str_ds">Dati calcolati degli strati.</param>
    ''' <param name="str_dr">Dati calcolati del riempimento.</param>
    ''' <param name="osp">Opzioni per la definizione delle spinte.</param>
    ''' <param name="prec">Precisione di calcolo.</param>
    Friend Function Calcola(ByVal dpro As DatiProfili, ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, ByVal str_ds As List(Of DatiStrato), ByVal str_dr As DatiRiempimento, ByVal osp As OpzioniSpinta, ByVal prec As Double) As Boolean
      ' Resetting first means a False result leaves an empty surface.
      m_ssc_pol.Svuota()
      m_ssc_ist.Clear()
      m_ssc_ip0 = -1
      m_ssc_ip1 = -1
      m_ssc_tp1 = MaterialeContatto.Terreno

      If dpro.ProfiloMuroCalcolo.NumVertici <= 1 OrElse dpro.ProfiloTerrenoCalcolo.NumVertici <= 1 OrElse str_ds.Count <= 0 Then
        Return False
      End If

      If Not ControllaPuntoDiAvvio(dpro, pc_mur, ic_mur, str_ds, prec) Then
        Return False
      End If

      CalcolaSuperficieScivolamento(dpro, pc_mur, ic_mur, str_ds, str_dr, osp, prec)

      Return True
    End Function

    ''' <summary>
    ''' Controllo del punto iniziale della superficie di scivolamento.
    ''' </summary>
    ''' <param name="dpro">Profili calcolati originali e per il calcolo.</param>
    ''' <param name="pc_mur">Punto di inizio della superficie paricolarizzato.</param>
    ''' <param name="ic_mur">Indici del profilo del muro associati al punto particolarizzato.</param>
    ''' <param name="str_ds">Dati calcolati degli strati.</param>
    ''' <param name="prec">Precisione di calcolo.</param>
    Private Function ControllaPuntoDiAvvio(ByVal dpro As DatiProfili, ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, ByVal str_ds As List(Of DatiStrato), ByVal prec As Double) As Boolean
      Dim mtr_ic As MaterialeContatto

      ' A start on vertex ic_mur takes the material of the segment ending there. Vertex 0 has no
      ' such segment, so the start is rejected.
      If G2d.DistanzaPuntoPunto2(dpro.ProfiloMuroCalcolo(ic_mur), pc_mur) <= prec * prec Then
        If ic_mur <= 0 Then
          Return False
        End If
        mtr_ic = dpro.MaterialeProfiloMuroCalcolo(ic_mur - 1)
      Else
        mtr_ic = dpro.MaterialeProfiloMuroCalcolo(ic_mur)
      End If

      If mtr_ic = MaterialeContatto.MuroDistacco Then
        Return False
      End If

      Return True
    End Function

    ''' <summary>
    ''' Calcolo della superficie di scivolamento.
    ''' </summary>
    ''' <param name="dpro">Profili calcolati originali e per il calcolo.</param>
    ''' <param name="pc_mur">Punto di inizio della superficie paricolarizzato.</param>
    ''' <param name="ic_mur">Indici del profilo del muro associati al punto particolarizzato.</param>
    ''' <param name="str_dr">Dati calcolati del riempimento.</param>
    ''' <param name="str_ds">Dati calcolati degli strati.</param>
    ''' <param name="osp">Opzioni per la definizione delle spinte.</param>
    ''' <param name="prec">Precisione di calcolo.</param>
    Private Sub CalcolaSuperficieScivolamento(ByVal dpro As DatiProfili, ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, ByVal str_ds As List(Of DatiStrato), ByVal str_dr As DatiRiempimento, ByVal osp As OpzioniSpinta, ByVal prec As Double)
      m_ssc_ip0 = ic_mur

      '-------------------------------------
      'Calcola la superficie di scivolamento non particolarizzata
      '-------------------------------------
      If str_ds.Count = 1 Then
        'Caso di un terreno semplice
        Dim vsp As G2dVettore = osp.VersoreSuperficie(str_ds(0).Fi)
        Dim pi As G2dPunto
        Dim ii As Integer
        m_ssc_pol.Aggiungi(pc_mur)
        IntersecaProfiloTerrenoConRaggio(dpro.ProfiloTerrenoCalcolo, pc_mur, vsp, pi, ii, prec)
        ' -2 extends dpro's calculation ground profile with the hit point, so the end index
        ' becomes its new last segment.
        If ii = -2 Then
          dpro.AggiungiPuntoAProfiloTerrenoCalcolo(pi)
          m_ssc_ip1 = dpro.ProfiloTerrenoCalcolo.NumVertici - 2
        Else
          m_ssc_ip1 = ii
        End If
        m_ssc_tp1 = MaterialeContatto.Terreno
        m_ssc_pol.Aggiungi(pi)
        ' One layer index is stored per surface segment.
        m_ssc_ist.Add(0)

      Else
        'Caso di più strati
        m_ssc_pol.Aggiungi(pc_mur)
        Dim ip_ssc As G2dPunto = G2dPunto.Zero
        Dim ir_ssc As Integer = dpro.StratoProfiloMuroCalcolo(ic_mur)
        ' A start on a vertex uses the layer of the segment ending there.
        If ic_mur > 0 AndAlso G2d.DistanzaPuntoPunto2(dpro.ProfiloMuroCalcolo(ic_mur), pc_mur) <= prec * prec Then
          ir_ssc = dpro.StratoProfiloMuroCalcolo(ic_mur - 1)
        End If
        Dim is_ssc As Integer = -1
        Dim if_ssc As Integer = -3
        ' The loop ends only when CalcolaSuperficieScivolamentoTratto leaves ir_ssc negative.
        Do While ir_ssc >= 0
          'Ricerca di ogni punto singolo
          CalcolaSuperficieScivolamentoTratto(dpro, str_ds, m_ssc_pol(m_ssc_pol.NumVertici - 1), ir_ssc, osp, ip_ssc, is_ssc, ir_ssc, if_ssc, prec)
          ' Points within prec of the last vertex are dropped together with their layer index.
          If G2d.DistanzaPuntoPunto(m_ssc_pol(m_ssc_pol.NumVertici - 1), ip_ssc) > prec Then
            m_ssc_pol.Aggiungi(ip_ssc)
            m_ssc_ist.Add(is_ssc)
          End If
        Loop
        If if_ssc = -2 Then
          dpro.AggiungiPuntoAProfiloTerrenoCalcolo(ip_ssc)
          m_ssc_ip1 = dpro.ProfiloTerrenoCalcolo.NumVertici - 2
        Else
          m_ssc_ip1 = if_ssc
        End If
        m_ssc_tp1 = MaterialeContatto.Terreno
      End If

      '-------------------------------------
      'Controlla le intersecazioni tra il muro e la superficie di scivolamento
      '-------------------------------------
      Dim pint As G2dPunto
      Dim pint2 As G2dPunto
      ' Only wall segments before the start index are checked, from the nearest down to the first.
      For idx As Integer = m_ssc_ip0 - 1 To 0 Step -1
        'Verifica se una parte di profilo coinvolta nella superficie è sotto il muro
        For iv As Integer = 0 To m_ssc_pol.NumVertici - 2
          Dim par As Integer = G2d.IntersecaSegmenti(m_ssc_pol(iv), m_ssc_pol(iv + 1), dpro.ProfiloMuroCalcolo(idx), dpro.ProfiloMuroCalcolo(idx + 1), pint, pint2, prec)
          If par = 2 Then
            par = 1
            ' For an overlap, the wall endpoint nearer to the slip segment's start is used.
            If G2d.DistanzaPuntoPunto2(m_ssc_pol(iv), dpro.ProfiloMuroCalcolo(idx)) < G2d.DistanzaPuntoPunto2(m_ssc_pol(iv), dpro.ProfiloMuroCalcolo(idx + 1)) Then
              pint = dpro.ProfiloMuroCalcolo(idx)
            Else
              pint = dpro.ProfiloMuroCalcolo(idx + 1)
            End If
          End If
          If par = 1 Then
            'Ultimazione della superficie di scivolamento
            m_ssc_ip1 = idx
            m_ssc_tp1 = MaterialeContatto.Muro
            ' The surface is cut after vertex iv and closed at the wall crossing. The Return skips
            ' the fill split.
            While m_ssc_pol.NumVertici > iv + 1
              m_ssc_pol.Rimuovi()
            End While
            While m_ssc_ist.Count > iv + 1
              m_ssc_ist.RemoveAt(m_ssc_ist.Count - 1)
            End While
            m_ssc_pol.Aggiungi(pint)
            Return
          End If
        Next iv
      Next idx

      '-------------------------------------
      'Controlla le intersecazioni tra la superficie di scivolamento e l'orizzontale del riempimento
      '-------------------------------------
      If str_dr.Attivo Then
        ' This is the same split as SuddividiTerrenoPerRiempimento, but it also copies the layer
        ' index so the surface and layer lists stay aligned.
        For i As Integer = 0 To m_ssc_pol.NumVertici - 2
          If m_ssc_pol(i).x > str_dr.X - prec Then
            Exit For
          End If
          If m_ssc_pol(i + 1).x > str_dr.X + prec Then
            Dim par As Double = (str_dr.X - m_ssc_pol(i).x) / (m_ssc_pol(i + 1).x - m_ssc_pol(i).x)
            Dim pm As G2dPunto = G2d.PuntoMedio(m_ssc_pol(i), m_ssc_pol(i + 1), par)
            m_ssc_pol.Inserisci(pm, i + 1)
            m_ssc_ist.Insert(i + 1, m_ssc_ist(i))
            Exit For
          End If
        Next
      End If

    End Sub

  End Class

#End Region

End Class
