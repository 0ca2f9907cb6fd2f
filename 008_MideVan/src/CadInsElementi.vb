Option Explicit On
Option Strict On

Imports System.Runtime.Serialization

''' <summary>
''' Insieme di elementi
''' </summary>
<Serializable()> _
Friend NotInheritable Class CadInsElementi : Inherits SDaInsVettore(Of CadElemento) : Implements ICloneable, IDeserializationCallback

   ''' <summary>
   ''' Flag di rilevamento delle modifiche
   ''' </summary>
   <NonSerialized()> Private m_mod As Boolean

   ''' <summary>
   ''' Costruttore della classe
   ''' </summary>
   Friend Sub New()
      ' A new set starts flagged as modified.
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Elemento dell'insieme
   ''' </summary>
   ''' <param name="i">Indice dell'elemento</param>
   ''' <returns>Elemento richiesto</returns>
   Default Friend Shadows Property Elemento(ByVal i As Integer) As CadElemento
      Get
         Return MyBase.Valore(i)
      End Get
      Set(ByVal value As CadElemento)
         MyBase.Valore(i) = value
      End Set
   End Property

   ''' <summary>
   ''' Numero di elementi verificati 
   ''' </summary>
   ''' <param name="s">Stato da verificare</param>
   ''' <returns>Numero di elementi verificati</returns>
   Public Overloads ReadOnly Property Numero(ByVal s As Cad.EleStato) As Integer
      Get
         ' This counts the elements for which StatoVerifica(s) is True. An empty set gives 0.
         Dim num As Integer = 0
         For Each ele As CadElemento In Me
            If ele.StatoVerifica(s) Then num += 1
         Next
         Return num
      End Get
   End Property

   ''' <summary>
   ''' Numero dei punti caratteristici di un elemento
   ''' </summary>
   ''' <param name="iel">Indice dell'elemento</param>
   ''' <returns>Numero di punti caratteristici</returns>
   ''' <remarks>Parametro non verificato</remarks>
   Friend ReadOnly Property ElementoNumeroPc(ByVal iel As Integer) As Integer
      Get
         Dim ele As CadElemento = Me(iel)
         Return ele.PcNum
      End Get
   End Property

   ''' <summary>
   ''' Legge un punto caratteristico di un elemento
   ''' </summary>
   ''' <param name="iel">Indice dell'elemento</param>
   ''' <param name="ino">Indice del punto caratteristico</param>
   ''' <returns>Punto caratteristico</returns>
   ''' <remarks>Parametri non verificati</remarks>
   Friend ReadOnly Property ElementoPc(ByVal iel As Integer, ByVal ino As Integer) As G2dPunto
      Get
         Dim ele As CadElemento = Me(iel)
         Return ele.PcVal(ino)
      End Get
   End Property

   ''' <summary>
   ''' Imposta un punto caratteristico di un elemento
   ''' </summary>
   ''' <param name="iel">Indice dell'elemento</param>
   ''' <param name="ino">Indice del punto caratteristico</param>
   ''' <param name="pc">Nuovo punto caratteristico</param>
   ''' <param name="pdef">True impostazione definitiva</param>
   ''' <returns>Vero se l'impostazione è andata a buon fine</returns>
   ''' <remarks>Parametri non verificati</remarks>
   Friend Function ElementoPcImposta(ByVal iel As Integer, ByVal ino As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
      Dim ele As CadElemento = Me(iel)
      ' An equal point returns True without calling PcImposta and without raising the flag. The
      ' flag is raised only when PcImposta reports success.
      If Not pc.Equals(ele.PcVal(ino)) Then
         Dim ok As Boolean = ele.PcImposta(ino, pc, pdef)
         If ok Then Me.m_mod = True
         Return ok
      End If
      Return True
   End Function

   ''' <summary>
   ''' Imposta il punto tra strumenti di un elemento
   ''' </summary>
   ''' <param name="iel">Indice dell'elemento</param>
   ''' <param name="pt">Nuovo punto tra strumenti</param>
   ''' <param name="pdef">True impostazione definitiva</param>
   ''' <returns>Vero se l'impostazione è andata a buon fine</returns>
   ''' <remarks>Parametri non verificati</remarks>
   Friend Function ElementoPtTraImposta(ByVal iel As Integer, ByVal pt As G2dPunto, ByVal pdef As Boolean) As Boolean
      Dim ele As CadElemento = Me(iel)
      ' This follows the same rule as ElementoPcImposta: an unchanged point counts as success, and
      ' the flag is set only on a successful change.
      If Not pt.Equals(ele.PtTra) Then
         Dim ok As Boolean = ele.PtTraImposta(pt, pdef)
         If ok Then Me.m_mod = True
         Return ok
      End If
      Return True
   End Function

   ''' <summary>
   ''' Imposta il punto rotazione di un elemento
   ''' </summary>
   ''' <param name="iel">Indice dell'elemento</param>
   ''' <param name="pt">Nuovo punto rotazione</param>
   ''' <param name="pdef">True impostazione definitiva</param>
   ''' <returns>Vero se l'impostazione è andata a buon fine</returns>
   ''' <remarks>Parametri non verificati</remarks>
   Friend Function ElementoPtRotImposta(ByVal iel As Integer, ByVal pt As G2dPunto, ByVal pdef As Boolean) As Boolean
      Dim ele As CadElemento = Me(iel)
      ' This follows the same rule as ElementoPcImposta: an unchanged point counts as success, and
      ' the flag is set only on a successful change.
      If Not pt.Equals(ele.PtRot) Then
         Dim ok As Boolean = ele.PtRotImposta(pt, pdef)
         If ok Then Me.m_mod = True
         Return ok
      End If
      Return True
   End Function

   ''' <summary>
   ''' Verifica del rilevamento delle modifiche sugli elementi memorizzati
   ''' </summary>
   ''' <returns>True se sono avvenute modifiche</returns>
   Friend Property Modificato() As Boolean
      Get
         Return Me.m_mod
      End Get
      Set(ByVal value As Boolean)
         Me.m_mod = value
      End Set
   End Property

#Region "METODI DI GESTIONE DEL VETTORE"
   ''' <summary>
   ''' Verifica se l'insieme contiene l'elemento specificato
   ''' </summary>
   ''' <param name="e">Elemento da verificare</param>
   ''' <returns>Vero se l'insieme contiene l'elemento</returns>
   Friend Function Contiene(ByVal e As CadElemento) As Boolean
      Return Me.Buffer.Contiene(e)
   End Function

   ''' <summary>
   ''' Ordina gli elementi per info stringa
   ''' </summary>
   Friend Sub OrdinaPerInfoStringa()
      Me.Buffer.Ordina(New CadElemento.ConfrontaPerInfoStringa)
   End Sub

   ''' <summary>
   ''' Ordina gli elementi per dimensione caratteristica in unità reali
   ''' </summary>
   Friend Sub OrdinaPerDimensioneReale()
      Me.Buffer.Ordina(New CadElemento.ConfrontaPerDimensioneReale)
   End Sub

   ''' <summary>
   ''' Ordina gli elementi per dimensione caratteristica in unità foglio
   ''' </summary>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr">Trasformazione da elementi a foglio di disegno</param>
   ''' <param name="ist">Insieme degli stili</param>
   Friend Sub OrdinaPerDimensioneFoglio(ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili)
      Me.Buffer.Ordina(New CadElemento.ConfrontaPerDimensioneFoglio(dis, tr, ist))
   End Sub

   ''' <summary>
   ''' Inverte l'ordine gli elementi
   ''' </summary>
   Friend Sub InvertiOrdine()
      Me.Buffer.OrdineInverso()
   End Sub

#End Region

#Region "METODI PER GLI ELEMENTI"

   ''' <summary>
   ''' Numero totale dei nodi di tutti gli elementi
   ''' </summary>
   ''' <returns>Numero dei nodi</returns>
   Friend Function EleNodiNum() As Integer
      ' This total is the upper bound for the global node index used by EleNodoImposta and
      ' EleNodoLeggi.
      Dim cont As Integer = 0
      For Each ele As CadElemento In Me
         cont += ele.PcNum
      Next
      Return cont
   End Function

   ''' <summary>
   ''' Imposta il nodo della sequenza complessiva degli elementi
   ''' </summary>
   ''' <param name="ind">Indice del nodo da impostare</param>
   ''' <param name="pt">Nuovo valore del nodo</param>
   ''' <param name="pdef">True impostazione definitiva</param>
   ''' <returns>Vero se eseguito con successo</returns>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Function EleNodoImposta(ByVal ind As Integer, ByVal pt As G2dPunto, ByVal pdef As Boolean) As Boolean
      'Ricerca il punto
      Dim ele As CadElemento = Nothing
      Dim n As Integer
      Dim num As Integer = 0
      ' The nodes of all elements form one sequence, in element order. This walk finds the element
      ' that holds global index ind, and num becomes the count of nodes before it. For example,
      ' with PcNum values 3, 2 and 4, ind 4 stops on the second element with num 3, so local index
      ' 1 is set. ind must be in 0 to EleNodiNum() - 1, and the set must not be empty.
      For Each ele In Me
         n = ele.PcNum
         ' The comparison is a strict >, so an index equal to num + n belongs to the next element.
         If num + n > ind Then Exit For
         num += n
      Next
      'Imposta il punto
      Dim ok As Boolean = ele.PcImposta(ind - num, pt, pdef)
      If ok Then Me.m_mod = True
      Return ok
   End Function

   ''' <summary>
   ''' Legge il nodo della sequenza complessiva degli elementi
   ''' </summary>
   ''' <param name="ind">Indice del nodo da leggere</param>
   ''' <returns>Punto richiesto</returns>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Function EleNodoLeggi(ByVal ind As Integer) As G2dPunto
      'Ricerca il punto
      Dim ele As CadElemento = Nothing
      Dim n As Integer
      Dim num As Integer = 0
      ' This is the same walk as EleNodoImposta. With PcNum values 3, 2 and 4, ind 7 reaches the
      ' third element with num 5 and reads its local point 2.
      For Each ele In Me
         n = ele.PcNum
         If num + n > ind Then Exit For
         num += n
      Next
      'Legge il punto
      Return ele.PcVal(ind - num)
   End Function

   'PS-414
	''' <summary>
	''' Numero totale dei punti medi di tutti gli elementi
	''' </summary>
	''' <returns>Numero dei punti medi</returns>
	Friend Function ElePmNum() As Integer
		' This total is the upper bound for the global index used by ElePmLeggi.
		Dim cont As Integer = 0
		For Each ele As CadElemento In Me
			cont += ele.PmNum
		Next
		Return cont
	End Function

   'PS-414
	''' <summary>
	''' Legge il punto medio della sequenza complessiva degli elementi
	''' </summary>
   ''' <param name="ind">Indice del punto medio da leggere</param>
   ''' <returns>Punto medio richiesto</returns>
   ''' <remarks>Parametro non verificato</remarks>
	Friend Function ElePmLeggi(ByVal ind As Integer) As G2dPunto
		'Ricerca il punto
		Dim ele As CadElemento = Nothing
		Dim n As Integer
		Dim num As Integer = 0
		' This walk uses PmNum instead of PcNum, so ind counts across the mid points of all
		' elements. It must be below ElePmNum().
		For Each ele In Me
			n = ele.PmNum
			If num + n > ind Then Exit For
         num += n
		Next
		'Legge il punto
		Return ele.PmVal(ind - num)
	End Function

#End Region

#Region "OPERAZIONI"

   ''' <summary>
   ''' Esegue un'operazione su un elemento
   ''' </summary>
   ''' <param name="o">Operazione da eseguire</param>
   ''' <param name="iliv">Indice del livello</param>
   ''' <param name="iele">Indice dell'elemento</param>
   ''' <remarks>Parametri non testati.</remarks>
   Friend Sub EleEsegui(ByVal o As ICadOperazione, ByVal iliv As Integer, ByVal iele As Integer)
      'Test modifca insieme
      If o.Modifica Then Me.m_mod = True
      'Modifica elemento
      Dim ele As CadElemento = Me(iele)
      ' The flag is raised before the operation runs, so it is set even if Esegui fails. The
      ' operation receives both the level index and the element index.
      o.Esegui(ele, iliv, iele)
   End Sub

   ''' <summary>
   ''' Esegue un'operazione su tutti gli elementi
   ''' </summary>
   ''' <param name="o">Operazione da eseguire</param>
   ''' <param name="iliv">Indice del livello</param>
   ''' <remarks>Parametri non testati. Genera un errore se non ci sono livelli creati</remarks>
   Friend Sub EleEsegui(ByVal o As ICadOperazione, ByVal iliv As Integer)
      'Test modifca insieme
      If Me.Numero > 0 AndAlso o.Modifica Then Me.m_mod = True
      'Modifica elementi
      For i As Integer = 0 To Me.Numero - 1
         ' The flag is raised only for a non-empty set. Each element is passed with its current
         ' index.
         Dim ele As CadElemento = Me(i)
         o.Esegui(ele, iliv, i)
      Next
   End Sub

   ''' <summary>
   ''' Ricerca elementi
   ''' </summary>
   ''' <param name="r">Ricerca da eseguire</param>
   ''' <param name="iliv">Indice del livello</param>
   ''' <remarks>Parametri non testati. Genera un errore se non ci sono livelli creati</remarks>
   Friend Sub EleRicerca(ByVal r As ICadRicerca, ByVal iliv As Integer)
      For i As Integer = 0 To Me.Numero - 1
         'Controlla condizioni sull'elemento
         Dim ele As CadElemento = Me(i)
         ' The scan stops at the first element for which r.Conclusa returns True, so later
         ' elements are never offered.
         If r.Conclusa(ele, iliv, i) Then Exit For
      Next
   End Sub

   ''' <summary>
   ''' Disegna gli elementi
   ''' </summary>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="tr_fd">Trasformazione da foglio di disegno a dispositivo</param>
   ''' <param name="ist">Insieme di stili</param>
   ''' <param name="opzd">Opzioni di disegno</param>
   ''' <remarks>Parametri non testati</remarks>
   Friend Sub EleDisegna(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, _
                         ByVal opzd As Cad.OpzDisegno)
      For Each ele As CadElemento In Me
         ele.Disegna(dis, tr_rf, tr_fd, ist, opzd)
      Next
   End Sub

   ''' <summary>
   ''' Disegna gli elementi con un certo stato
   ''' </summary>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="tr_fd">Trasformazione da foglio di disegno a dispositivo</param>
   ''' <param name="ist">Insieme di stili</param>
   ''' <param name="opzd">Opzioni di disegno</param>
   ''' <param name="s">Stato degli elementi da disegnare</param>
   ''' <remarks>Parametri non testati</remarks>
   Friend Sub EleDisegna(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, _
                         ByVal opzd As Cad.OpzDisegno, ByVal s As Cad.EleStato)
      For Each ele As CadElemento In Me
         ' Elements are drawn in collection order, so later elements are painted over earlier
         ' ones. The sort and InvertiOrdine methods therefore change what ends up on top.
         If ele.StatoVerifica(s) Then
            ele.Disegna(dis, tr_rf, tr_fd, ist, opzd)
         End If
      Next
   End Sub

   ''' <summary>
   ''' Disegna i nodi degli elementi
   ''' </summary>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="tr_fd">Trasformazione da foglio di disegno a dispositivo</param>
   ''' <param name="opzd">Opzioni di disegno</param>
   ''' <remarks>Parametri non testati</remarks>
   Friend Sub EleDisegnaNodi(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal opzd As Cad.OpzDisegno)
      For Each ele As CadElemento In Me
         ele.DisegnaNodi(dis, tr_rf, tr_fd, opzd)
      Next
   End Sub

   ''' <summary>
   ''' Esporta gli elementi in un disegno di CadDxf
   ''' </summary>
   ''' <param name="sc">Disegno CadDxf su cui esportare</param>
   ''' <param name="opz">Opzioni su come si effettua l'esportazione</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="ist">Insieme degli stili</param>
   ''' <remarks>Parametri non testato.</remarks>
   Friend Sub EleEsporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, _
                         ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
      For Each ele As CadElemento In Me
         ele.Esporta(sc, opz, tr_rf, ist)
      Next
   End Sub

   ''' <summary>
   ''' Trasforma tutti gli elementi
   ''' </summary>
   ''' <param name="tr">Trasformazione da applicare</param>
   ''' <remarks>Parametro non testato.</remarks>
   Friend Sub EleTrasforma(ByVal tr As G2dTrasf)
      For Each ele As CadElemento In Me
         ele.Trasforma(tr)
      Next
      ' This flag is raised even for an empty set.
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Trasforma tutti gli elementi in un certo stato
   ''' </summary>
   ''' <param name="tr">Trasformazione da applicare</param>
   ''' <param name="s">Stato degli elementi</param>
   ''' <remarks>Parametri non testati.</remarks>
   Friend Sub EleTrasforma(ByVal tr As G2dTrasf, ByVal s As Cad.EleStato)
      For Each ele As CadElemento In Me
         If ele.StatoVerifica(s) Then
            ele.Trasforma(tr)
            ' Here the flag is raised only when at least one element matches. EleColore,
            ' EleStileAssegna and EleAllineamento with a state raise it in every case.
            Me.m_mod = True
         End If
      Next
   End Sub

   ''' <summary>
   ''' Duplica tutti gli elementi
   ''' </summary>
   ''' <param name="tr">Trasformazione da applicare</param>
   ''' <remarks>Parametri non testati.</remarks>
   Friend Sub EleDuplica(ByVal tr As G2dTrasf)
      ' The count is fixed before the loop, so the clones appended below are never duplicated
      ' again. With 3 elements the set ends with 6: the originals first, then their transformed
      ' copies in the same order.
      Dim num As Integer = Me.Numero
      For i As Integer = 0 To num - 1
         ' --- duplica l'elemento corrente
         Dim ele As CadElemento = Me(i)
         ' Only the clone is transformed, and the original element stays where it was.
         Dim eled As CadElemento = ele.Clone
         ' --- trasforma l'elemento duplicato 
         eled.Trasforma(tr)
         ' --- aggiunge l'elemento
         Me.Aggiungi(eled)
      Next
   End Sub

   ''' <summary>
   ''' Duplica tutti gli elementi con un certo stato
   ''' </summary>
   ''' <param name="tr">Trasformazione da applicare</param>
   ''' <param name="s">Stato degli elementi da duplicare</param>
   ''' <param name="ms">True copia il messaggio di stato</param>
   ''' <remarks>Parametri non testati.</remarks>
   Friend Sub EleDuplica(ByVal tr As G2dTrasf, ByVal s As Cad.EleStato, ByVal ms As Boolean)
      ' The count is taken before the loop so that appended clones, which may still carry state s,
      ' are not visited and cloned again.
      Dim num As Integer = Me.Numero
      For i As Integer = 0 To num - 1
         ' --- duplica l'elemento corrente
         Dim ele As CadElemento = Me(i)
         If ele.StatoVerifica(s) Then
            ' ------ duplica l'elemento
            Dim eled As CadElemento = ele.Clone
            ' --- trasforma l'elemento duplicato 
            eled.Trasforma(tr)
            ' --- rimuove lo stato selezionato dal duplicato
            If ms = False Then eled.StatoElimina(s)
            ' --- aggiunge l'elemento
            Me.Aggiungi(eled)
         End If
      Next
   End Sub

   ''' <summary>
   ''' Assegna il colore a tutti gli elementi
   ''' </summary>
   ''' <param name="col">Nuovo colore</param>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Sub EleColore(ByVal col As Color)
      For Each ele As CadElemento In Me
         ele.Colore = col
      Next
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Assegna il colore a tutti gli elementi con un cero stato
   ''' </summary>
   ''' <param name="col">Nuovo colore</param>
   ''' <param name="s">Stato degli elementi su cui assegnare il colore</param>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Sub EleColore(ByVal col As Color, ByVal s As Cad.EleStato)
      For Each ele As CadElemento In Me
         If ele.StatoVerifica(s) Then
            ele.Colore = col
         End If
      Next
      ' The flag is raised even when no element has state s.
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Assegna uno stile a tutti gli elementi
   ''' </summary>
   ''' <param name="ts">Tipo dello stile</param>
   ''' <param name="i">Indice dello stile</param>
   ''' <remarks>Parametri non verificati</remarks>
   Friend Sub EleStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)
      For Each ele As CadElemento In Me
         ele.StileAssegna(ts, i)
      Next
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Assegna uno stile a tutti gli elementi con un cero stato
   ''' </summary>
   ''' <param name="ts">Tipo dello stile</param>
   ''' <param name="i">Indice dello stile</param>
   ''' <param name="s">Stato degli elementi su cui assegnare lo stile</param>
   ''' <remarks>Parametri non verificati</remarks>
   Friend Sub EleStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer, ByVal s As Cad.EleStato)
      For Each ele As CadElemento In Me
         If ele.StatoVerifica(s) Then
            ele.StileAssegna(ts, i)
         End If
      Next
      ' The flag is raised even when no element has state s.
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Assegna l'allineamento a tutti gli elementi
   ''' </summary>
   ''' <param name="al">Allineamento da assegnare</param>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Sub EleAllineamento(ByVal al As G2d.Allineamento)
      For Each ele As CadElemento In Me
         ele.Allineamento = al
      Next
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Assegna l'allineamento a tutti gli elementi con un certo stato
   ''' </summary>
   ''' <param name="al">Allineamento da assegnare</param>
   ''' <param name="s">Stato degli elementi verso cui assegnare l'allineamento</param>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Sub EleAllineamento(ByVal al As G2d.Allineamento, ByVal s As Cad.EleStato)
      For Each ele As CadElemento In Me
         If ele.StatoVerifica(s) Then
            ele.Allineamento = al
         End If
      Next
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Assegna l'allineamento orizzontale a tutti gli elementi
   ''' </summary>
   ''' <param name="ao">Allineamento orizzontale da assegnare</param>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Sub EleAllineamento(ByVal ao As G2d.AllinOriz)
      For Each ele As CadElemento In Me
         ' The alignment is read, changed in its horizontal part only, and then written back, so
         ' each element keeps its own vertical alignment.
         Dim al As G2d.Allineamento = ele.Allineamento
         al.AllinOr = ao
         ele.Allineamento = al
      Next
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Assegna l'allineamento orizzontale a tutti gli elementi con un certo stato
   ''' </summary>
   ''' <param name="ao">Allineamento orizzontale da assegnare</param>
   ''' <param name="s">Stato degli elementi a cui assegnare l'allineamento</param>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Sub EleAllineamento(ByVal ao As G2d.AllinOriz, ByVal s As Cad.EleStato)
      For Each ele As CadElemento In Me
         If ele.StatoVerifica(s) Then
            ' This applies the same read-modify-write step, limited to elements that have state s.
            Dim al As G2d.Allineamento = ele.Allineamento
            al.AllinOr = ao
            ele.Allineamento = al
         End If
      Next
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Assegna l'allineamento verticale a tutti gli elementi
   ''' </summary>
   ''' <param name="av">Allineamento verticale da assegnare</param>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Sub EleAllineamento(ByVal av As G2d.AllinVert)
      For Each ele As CadElemento In Me
         ' Only the vertical part changes, and each element keeps its horizontal alignment.
         Dim al As G2d.Allineamento = ele.Allineamento
         al.AllinVe = av
         ele.Allineamento = al
      Next
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Assegna l'allineamento verticale a tutti gli elementi con un certo stato
   ''' </summary>
   ''' <param name="av">Allineamento verticale da assegnare</param>
   ''' <param name="s">Stato degli elementi a cui assegnare l'allineamento</param>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Sub EleAllineamento(ByVal av As G2d.AllinVert, ByVal s As Cad.EleStato)
      For Each ele As CadElemento In Me
         If ele.StatoVerifica(s) Then
            Dim al As G2d.Allineamento = ele.Allineamento
            al.AllinVe = av
            ele.Allineamento = al
         End If
      Next
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Elimina elementi con un certo stato 
   ''' </summary>
   ''' <param name="s">Stato per la selezione degli elementi</param>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Sub EleElimina(ByVal s As Cad.EleStato)
      Dim i As Integer
      Dim numero As Integer = Me.Numero
      ' The index moves forward only when the element stays, because removing item i shifts the
      ' next element into slot i. numero shrinks with each removal so the bound keeps matching the
      ' current count.
      While i < numero
         Dim ele As CadElemento = Me(i)
         If ele.StatoVerifica(s) Then
            Me.Elimina(i)
            Me.m_mod = True
            numero -= 1
         Else
            i += 1
         End If
      End While
   End Sub

   ''' <summary>
   ''' Sposta elementi con un certo stato in un altro insieme
   ''' </summary>
   ''' <param name="iel">Insieme elementi destinazione</param>
   ''' <param name="s">Stato per la selezione degli elementi</param>
   ''' <remarks>Parametro non verificato. Imposta lo stato modificato dell'insieme elementi</remarks>
   Friend Sub EleSposta(ByVal iel As CadInsElementi, ByVal s As Cad.EleStato)
      ' Moving a set into itself leaves it unchanged. Without this check, each match would be
      ' removed and then appended again at the end.
      If Me Is iel Then Exit Sub
      Dim i As Integer
      Dim numero As Integer = Me.Numero
      ' This uses the same remove-without-advance scheme as EleElimina.
      While i < numero
         Dim ele As CadElemento = Me(i)
         If ele.StatoVerifica(s) Then
            Me.Elimina(i)
            ' Elements are appended to the destination in their original relative order, and the
            ' same object is moved, not a copy.
            iel.Aggiungi(ele)
            Me.m_mod = True
            iel.m_mod = True
            numero -= 1
         Else
            i += 1
         End If
      End While
   End Sub

#End Region

#Region "METODO PER LA GESTIONE DEI LIMITI DELL'INSIEME"
   ''' <summary>
   ''' Verifica se l'insieme ha dei limiti definiti.
   ''' </summary>
   ''' <param name="fog">True per usare i limiti di foglio</param>
   ''' <returns>Vero se ci sono dei limiti definiti.</returns>
   ''' <remarks>Parametro non testato.</remarks>
   Friend Function EleHaLimiti(ByVal fog As Boolean) As Boolean
      Return LimDefiniti(fog)
   End Function

   ''' <summary>
   ''' Calcola i limiti dell'insieme
   ''' </summary>
   ''' <returns>Rettangolo minimo contenente gli elementi</returns>
   ''' <remarks>Se il numero degli stati è 0 ritorna un rettangolo nullo.
   ''' Parametri non controllati.</remarks>
   Friend Function EleLimiti() As G2dRett
      ' The result is G2dRett.Nullo when the set is empty or no element qualifies.
      Return LimCalcola()
   End Function

   ''' <summary>
   ''' Calcola i limiti dell'insieme
   ''' </summary>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr">Trasformazione da elementi a foglio di disegno</param>
   ''' <param name="ist">Insieme degli stili</param>
   ''' <returns>Rettangolo minimo contenente gli elementi</returns>
   ''' <remarks>Se il numero degli stati è 0 ritorna un rettangolo nullo.
   ''' Parametri non controllati.</remarks>
   Friend Function EleLimiti(ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
      Return LimCalcola(dis, tr, ist)
   End Function
#End Region

#Region "METODI PER LE INTERSEZIONI"

   ''' <summary>
   ''' Verifica se una stringa interseca qualche elemento
   ''' </summary>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr">Trasformazione da stringa a foglio di disegno</param>
   ''' <param name="ist">Stili da utilizzare per disegnare</param>
   ''' <param name="trugu">True per non intersecare stringhe con ugual testo</param>
   ''' <returns>Vero se la stringa intersecano qualche elemento</returns>
   ''' <remarks>Il calcolo delle intersezioni avviene con tecnica BBox.
   ''' Parametri controllati.</remarks>
   Friend Function EleIntersecaStringa(ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili, _
                                       ByVal trugu As Boolean) As Boolean
      Dim ii, ij As Integer
      ' Each unordered pair is tested once, with ij always after ii. For example, 4 elements need
      ' 6 tests. With fewer than two elements the loops do not run and the result is False.
      For ii = 0 To Me.Numero - 2
         For ij = ii + 1 To Me.Numero - 1
            ' When trugu is set, pairs whose InfoStringa texts are equal are not tested against
            ' each other.
            If trugu = False OrElse Me(ii).InfoStringa <> Me(ij).InfoStringa Then
               If Me(ii).Interseca(Me(ij), dis, tr, ist) Then Return True
            End If
         Next
      Next
      Return False
   End Function

   ''' <summary>
   ''' Verifica se un segmento interseca qualche elemento dell'insieme
   ''' </summary>
   ''' <param name="p0">Punto iniziale</param>
   ''' <param name="p1">Punto finale</param>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="ist">Stili da utilizzare per disegnare</param>
   ''' <returns>Vero se il segmento interseca qualche elemento</returns>
   ''' <remarks>Il calcolo delle intersezioni avviene con tecnica BBox.
   ''' Parametri controllati.</remarks>
   Friend Function EleInterseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
      For Each ele As CadElemento In Me
         If ele.Interseca(p0, p1, dis, tr_rf, ist) Then Return True
      Next
      Return False
   End Function

   ''' <summary>
   ''' Calcola i punti di intersezione di un segmento con qualche elemento dell'insieme
   ''' </summary>
   ''' <param name="p0">Punto iniziale</param>
   ''' <param name="p1">Punto finale</param>
   ''' <param name="ip">Lista dei punti di intersezione</param>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="ist">Stili da utilizzare per disegnare</param>
   ''' <returns>Numero dei punti di intersezione</returns>
   ''' <remarks>Il calcolo delle intersezioni avviene con tecnica BBox.
   ''' Parametri controllati.</remarks>
   Friend Function EleInterseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, _
                                ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
      Dim num As Integer = 0
      For Each ele As CadElemento In Me
         ' Every element adds its own points to ip. The return value is the sum of the counts each
         ' element reports.
         num += ele.Interseca(p0, p1, ip, dis, tr_rf, ist)
      Next
      Return num
   End Function

   ''' <summary>
   ''' Verifica se una linea interseca qualche elemento dell'insieme
   ''' </summary>
   ''' <param name="lin">Linea da verificare. Le unità sono in foglio.</param>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="ist">Stili da utilizzare per disegnare</param>
   ''' <returns>Vero se la linea interseca qualche elemento</returns>
   ''' <remarks>Il calcolo delle intersezioni avviene con tecnica BBox.
   ''' Parametri controllati.</remarks>
   Friend Function EleInterseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
      For Each ele As CadElemento In Me
         If ele.Interseca(lin, dis, tr_rf, ist) Then Return True
      Next
      Return False
   End Function

   ''' <summary>
   ''' Calcola i punti di intersezione di una linea con qualche elemento dell'insieme
   ''' </summary>
   ''' <param name="lin">Linea. Le unità sono in foglio.</param>
   ''' <param name="ip">Lista dei punti di intersezione</param>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="ist">Stili da utilizzare per disegnare</param>
   ''' <returns>Numero dei punti di intersezione</returns>
   ''' <remarks>Il calcolo delle intersezioni avviene con tecnica BBox.
   ''' Parametri controllati.</remarks>
   Friend Function EleInterseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, _
                                ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
      Dim num As Integer = 0
      For Each ele As CadElemento In Me
         num += ele.Interseca(lin, ip, dis, tr_rf, ist)
      Next
      Return num
   End Function

   ''' <summary>
   ''' Verifica se un elemeno interseca qualche elemento dell'insieme
   ''' </summary>
   ''' <param name="ele">Elemento da verificare</param>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="ist">Stili da utilizzare per disegnare</param>
   ''' <returns>Vero se la linea interseca qualche elemento</returns>
   ''' <remarks>Il calcolo delle intersezioni avviene con tecnica BBox.
   ''' Parametri controllati in modo parziale (vedere routine di intersezione degli elementi).</remarks>
   Friend Function EleInterseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
      For Each ele2 As CadElemento In Me
         If ele2.Interseca(ele, dis, tr_rf, ist) Then Return True
      Next
      Return False
   End Function

   ''' <summary>
   ''' Calcola i punti di intersezione di un elemento con qualche elemento dell'insieme
   ''' </summary>
   ''' <param name="ele">Elemeno da verificare</param>
   ''' <param name="ip">Lista dei punti di intersezione</param>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="ist">Stili da utilizzare per disegnare</param>
   ''' <returns>Numero dei punti di intersezione</returns>
   ''' <remarks>Il calcolo delle intersezioni avviene con tecnica BBox.
   ''' Parametri controllati in modo parziale (vedere routine di intersezione degli elementi).</remarks>
   Friend Function EleInterseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
      Dim num As Integer = 0
      For Each ele2 As CadElemento In Me
         num += ele2.Interseca(ele, ip, dis, tr_rf, ist)
      Next
      Return num
   End Function

   ''' <summary>
   ''' Verifica se una linea interseca qualche elemento dell'insieme
   ''' </summary>
   ''' <param name="lin">Linea da verificare</param>
   ''' <returns>Vero se la linea interseca qualche elemento</returns>
   ''' <remarks>Parametri controllati.</remarks>
   Friend Function EleInterseca(ByVal lin As IG2dLinea) As Boolean
      For Each ele As CadElemento In Me
         If ele.Interseca(lin) Then Return True
      Next
      Return False
   End Function

   ''' <summary>
   ''' Calcola i punti di intersezione di una linea con qualche elemento dell'insieme
   ''' </summary>
   ''' <param name="lin">Linea</param>
   ''' <param name="ip">Lista dei punti di intersezione</param>
   ''' <returns>Numero dei punti di intersezione</returns>
   ''' <remarks>Parametri controllati.</remarks>
   Friend Function EleInterseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
      Dim num As Integer = 0
      For Each ele As CadElemento In Me
         num += ele.Interseca(lin, ip)
      Next
      Return num
   End Function

   ''' <summary>
   ''' Verifica se un elemeno interseca qualche elemento dell'insieme
   ''' </summary>
   ''' <param name="ele">Elemento da verificare</param>
   ''' <returns>Vero se la linea interseca qualche elemento</returns>
   ''' <remarks>Parametri controllati in modo parziale (vedere routine di intersezione degli elementi).</remarks>
   Friend Function EleInterseca(ByVal ele As CadElemento) As Boolean
      For Each ele2 As CadElemento In Me
         If ele2.Interseca(ele) Then Return True
      Next
      Return False
   End Function

   ''' <summary>
   ''' Calcola i punti di intersezione di un elemento con qualche elemento dell'insieme
   ''' </summary>
   ''' <param name="ele">Elemeno da verificare</param>
   ''' <param name="ip">Lista dei punti di intersezione</param>
   ''' <returns>Numero dei punti di intersezione</returns>
   ''' <remarks>Parametri controllati in modo parziale (vedere routine di intersezione degli elementi).</remarks>
   Friend Function EleInterseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
      Dim num As Integer = 0
      For Each ele2 As CadElemento In Me
         num += ele2.Interseca(ele, ip)
      Next
      Return num
   End Function

   ''' <summary>
   ''' Calcola la distanza minima tra un punto e tutti gli elementi.
   ''' </summary>
   ''' <param name="p0">Punto da esaminare</param>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="ist">Stili da utilizzare per disegnare</param>
   ''' <returns>Distanza minima tra il punto e gli elementi</returns>
   ''' <remarks>Parametri controllati in modo parziale (vedere routine di calcolo distanza).</remarks>
   Friend Function EleDistanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
      ' On an empty set the result is Double.PositiveInfinity, not zero.
      Dim dm As Double = Double.PositiveInfinity
      For Each ele As CadElemento In Me
         Dim d As Double = ele.Distanza(p0, dis, tr_rf, ist)
         If d < dm Then dm = d
      Next
      Return dm
   End Function

   ''' <summary>
   ''' Calcola il punto più vicino alla retta passante per un punto e diretta secondo un vettore
   ''' scegliendo tra quelli degli elementi.
   ''' </summary>
   ''' <param name="pf">Punto di riferimento</param>
   ''' <param name="vf">Direzione della retta</param>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr_rf">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="ist">Stili da utilizzare per disegnare</param>
   ''' <returns>Punto suggerito per la verifica</returns>
   ''' <remarks>Parametri controllati in modo parziale (vedere routine di calcolo distanza).</remarks>
   Friend Function ElePuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
      ' On an empty set the result is G2dPunto.Zero. Callers cannot tell that result from a real
      ' nearest point at the origin.
      Dim pvic As G2dPunto = G2dPunto.Zero
      Dim dm As Double = Double.PositiveInfinity
      For Each ele As CadElemento In Me
         Dim pv As G2dPunto = ele.PuntoVicino(pf, vf, dis, tr_rf, ist)
         Dim d As Double = G2d.DistanzaPuntoRetta2(pv, pf, vf)
         ' The candidate with the smallest G2d.DistanzaPuntoRetta2 to the line through pf along vf
         ' wins. The test is strict, so the earlier element wins a tie.
         If d < dm Then
            dm = d
            pvic = pv
         End If
      Next
      Return pvic
   End Function

   ''' <summary>
   ''' Proietta un punto sull'elemento più vicino
   ''' </summary>
   ''' <param name="p">Punto da proiettare</param>
   ''' <param name="ppr">Punto proiettato</param>
   ''' <returns>Vero se il punto è stato proiettato</returns>
   ''' <remarks>Parametri non testati.</remarks>
   Friend Function EleProietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
      ' ppr is written only when some element gives a projection. When the result is False, the
      ' caller's value is left as it was.
      Dim r As Boolean = False
      Dim d2 As Double
      Dim pppr As G2dPunto
      For Each ele As CadElemento In Me
         If ele.Proietta(p, pppr) Then
            If r Then
               Dim dd2 As Double = G2d.DistanzaPuntoPunto2(p, pppr)
               If dd2 < d2 Then
                  d2 = dd2
                  ppr = pppr.Clone
               End If
            Else
               ' --- prima proiezione valida
               r = True
               ' The first valid projection seeds d2, so no starting distance is needed. Later
               ' projections replace it only when strictly nearer, which keeps the first one on
               ' ties.
               d2 = G2d.DistanzaPuntoPunto2(p, pppr)
               ppr = pppr.Clone
            End If
         End If
      Next
      Return r
   End Function

#End Region

#Region "GESTIONE DEGLI STILI"

   ''' <summary>
   ''' Elimina uno stile dagli elementi
   ''' </summary>
   ''' <param name="ts">Tipo dello stile che si vuole eliminare</param>
   ''' <param name="i">Indice dello stile</param>
   ''' <remarks>Parametri non testati.</remarks>
   Friend Sub EleStileElimina(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)
      ' References to style i are moved to index i - 1. For index 0 nothing is remapped, but the
      ' set is still flagged as modified.
      If i > 0 Then
         'Trova gli elementi da RAZIONALIZZARE
         For Each ele As CadElemento In Me
            ele.StileSostituisci(ts, i, i - 1)
         Next
      End If
      Me.m_mod = True
   End Sub

   ''' <summary>
   ''' Sostituisce uno stile negli elementi
   ''' </summary>
   ''' <param name="ts">Tipo dello stile</param>
   ''' <param name="iold">Indice attuale dello stile</param>
   ''' <param name="inew">Nuovo indice dello stile</param>
   ''' <remarks>Parametri non testati.</remarks>
   Friend Sub EleStileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal iold As Integer, ByVal inew As Integer)
      'Sostituzione diretta
      If iold <> inew Then
         For Each ele As CadElemento In Me
            ele.StileSostituisci(ts, iold, inew)
         Next
         ' The flag is raised only when the indices differ. When they are the same, nothing is
         ' touched.
         Me.m_mod = True
      End If
   End Sub

   ''' <summary>
   ''' Verifica se lo stile è utilizzato in qualche elemento
   ''' </summary>
   ''' <param name="ts">Tipo dello stile che si vuole sostituire</param>
   ''' <param name="i">Indice dello stile</param>
   ''' <returns>Vero se lo stile viene utilizzato in qualche elemento.</returns>
   ''' <remarks>Parametri non testati.</remarks>
   Friend Function EleStileUtilizzato(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer) As Boolean
      ' The scan stops at the first element that uses the style.
      For Each ele As CadElemento In Me
         If ele.StileUsa(ts, i) Then Return True
      Next
      Return False
   End Function

#End Region

#Region "GESTIONE DELLA SELEZIONE"

   ''' <summary>
   ''' Seleziona o deseleziona dei elementi impostandone lo stato
   ''' </summary>
   ''' <param name="ss">Vero per selezionare gli elementi, Falso per deselezionarli</param>
   ''' <param name="s">Stato dell'elemento</param>
   ''' <returns>Numero delle variazioni effettuate</returns>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Function EleSeleziona(ByVal ss As Boolean, ByVal s As Cad.EleStato) As Integer
      ' None of the selection methods raise the modified flag, so selection changes are not
      ' reported by Modificato.
      Dim num As Integer = 0
      If ss Then
         For Each ele As CadElemento In Me
            If Not ele.StatoVerifica(s) Then
               ele.StatoAggiungi(s)
               num += 1
            End If
         Next
      Else
         For Each ele As CadElemento In Me
            If ele.StatoVerifica(s) Then
               ele.StatoElimina(s)
               num += 1
            End If
         Next
      End If
      Return num
   End Function

   ''' <summary>
   ''' Inverte lo stato di selezione.
   ''' </summary>
   ''' <param name="s">Stato dell'elemento</param>
   ''' <returns>Numero delle variazioni effettuate</returns>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Function EleSelezioneInverti(ByVal s As Cad.EleStato) As Integer
      Dim num As Integer = 0
      For Each ele As CadElemento In Me
         If Not ele.StatoVerifica(s) Then
            ele.StatoAggiungi(s)
            num += 1
         Else
            ele.StatoElimina(s)
         End If
      Next
      ' Only elements that gain state s are counted. Elements that lose it change state but do not
      ' add to the result.
      Return num
   End Function

   ''' <summary>
   ''' Unisce alla selezione esistente un elemento.
   ''' </summary>
   ''' <param name="i">Indice dell'elemento</param>
   ''' <param name="s">Stato dell'elemento</param>
   ''' <returns>Numero delle variazioni effettuate</returns>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Function EleSelezionaUnisci(ByVal i As Integer, ByVal s As Cad.EleStato) As Integer
      Dim ele As CadElemento = Me(i)
      ' The result is 1 only when the element gains state s, and 0 when it already had it.
      If Not ele.StatoVerifica(s) Then
         ele.StatoAggiungi(s)
         Return 1
      End If
      Return 0
   End Function

   ''' <summary>
   ''' Interseca la selezione esistente con un elemento.
   ''' </summary>
   ''' <param name="i">Indice dell'elemento</param>
   ''' <param name="s">Stato dell'elemento</param>
   ''' <returns>Numero delle variazioni effettuate</returns>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Function EleSelezionaInterseca(ByVal i As Integer, ByVal s As Cad.EleStato) As Integer
      Dim sele As CadElemento = Me(i)
      Dim num As Integer = 0
      For Each ele As CadElemento In Me
         ' State s is cleared from every element except element i. Element i keeps its current
         ' state, and it is not given s if it lacks it. The result counts the removals.
         If ele.StatoVerifica(s) AndAlso ele IsNot sele Then
            ele.StatoElimina(s)
            num += 1
         End If
      Next
      Return num
   End Function

   ''' <summary>
   ''' Esclude dalla selezione un elemeno.
   ''' </summary>
   ''' <param name="i">Indice dell'elemento</param>
   ''' <param name="s">Stato dell'elemento</param>
   ''' <returns>Numero delle variazioni effettuate</returns>
   ''' <remarks>Parametro non verificato</remarks>
   Friend Function EleSelezionaEscludi(ByVal i As Integer, ByVal s As Cad.EleStato) As Integer
      Dim ele As CadElemento = Me(i)
      ' The result is 1 only when the element loses state s.
      If ele.StatoVerifica(s) Then
         ele.StatoElimina(s)
         Return 1
      End If
      Return 0
   End Function

   ''' <summary>
   ''' Unisce alla selezione esistente gli elementi che verificano una determinata condizione.
   ''' </summary>
   ''' <param name="c">Condizione</param>
   ''' <param name="s">Stato dell'elemento</param>
   ''' <param name="iliv">Indice del livello</param>
   ''' <returns>Numero delle variazioni effettuate</returns>
   ''' <remarks>Parametro non verificato. Genera un errore se non ci sono livelli creati</remarks>
   Friend Function EleSelezionaUnisci(ByVal c As ICadCondizione, ByVal s As Cad.EleStato, ByVal iliv As Integer) As Integer
      Dim num As Integer = 0
      For i As Integer = 0 To Me.Numero - 1
         Dim ele As CadElemento = Me(i)
         ' Elements that already have state s are skipped before c.Verifica is called, so the
         ' condition is evaluated only for candidates that could change.
         If Not ele.StatoVerifica(s) AndAlso c.Verifica(ele, iliv, i) Then
            ele.StatoAggiungi(s)
            num += 1
         End If
      Next
      Return num
   End Function

   ''' <summary>
   ''' Interseca la selezione esistente con gli elementi che verificano una determinata condizione.
   ''' </summary>
   ''' <param name="c">Condizione</param>
   ''' <param name="s">Stato dell'elemento</param>
   ''' <param name="iliv">Indice del livello</param>
   ''' <returns>Numero delle variazioni effettuate</returns>
   ''' <remarks>Parametro non verificato. Genera un errore se non ci sono livelli creati</remarks>
   Friend Function EleSelezionaInterseca(ByVal c As ICadCondizione, ByVal s As Cad.EleStato, ByVal iliv As Integer) As Integer
      Dim num As Integer = 0
      For i As Integer = 0 To Me.Numero - 1
         Dim ele As CadElemento = Me(i)
         ' An element loses state s when it has s but fails the condition. Elements without s are
         ' never added.
         If ele.StatoVerifica(s) AndAlso Not c.Verifica(ele, iliv, i) Then
            ele.StatoElimina(s)
            num += 1
         End If
      Next
      Return num
   End Function

   ''' <summary>
   ''' Esclude dalla selezione gli elementi che verificano una determinata condizione.
   ''' </summary>
   ''' <param name="c">Condizione</param>
   ''' <param name="s">Stato dell'elemento</param>
   ''' <param name="iliv">Indice del livello</param>
   ''' <returns>Numero delle variazioni effettuate</returns>
   ''' <remarks>Parametro non verificato. Genera un errore se non ci sono livelli creati</remarks>
   Friend Function EleSelezionaEscludi(ByVal c As ICadCondizione, ByVal s As Cad.EleStato, ByVal iliv As Integer) As Integer
      Dim num As Integer = 0
      For i As Integer = 0 To Me.Numero - 1
         Dim ele As CadElemento = Me(i)
         ' This is the reverse of the intersect rule: selected elements that satisfy c are the
         ' ones removed.
         If ele.StatoVerifica(s) AndAlso c.Verifica(ele, iliv, i) Then
            ele.StatoElimina(s)
            num += 1
         End If
      Next
      Return num
   End Function

#End Region

#Region "ROUTINE DI SERVIZIO"
   ''' <summary>
   ''' Testa se l'insieme contiene elementi con tutti i limiti definiti
   ''' </summary>
   ''' <param name="fog">True per utilizzare i limiti di foglio</param>
   ''' <returns>Vero se i limiti sono definiti</returns>
   ''' <remarks>Controlla anche il numero degli elementi</remarks>
   Private Function LimDefiniti(ByVal fog As Boolean) As Boolean
      If Me.Numero > 0 Then
         For Each ele As CadElemento In Me
            ' A single element whose default Boolean-indexed property is True is enough to make
            ' the result True.
            If ele(fog) Then Return True
         Next
         Return False
      End If
      Return False
   End Function

   ''' <summary>
   ''' Esegue il calcolo dei limiti
   ''' </summary>
   ''' <param name="dis">Disegnatore</param>
   ''' <param name="tr">Trasformazione da riferimento elementi a foglio di disegno</param>
   ''' <param name="ist">Stili da utilizzare per disegnare</param>
   ''' <returns>Limiti del gruppo</returns>
   Private Function LimCalcola(ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
      'Controlla il numero degli elementi
      If Me.Numero <= 0 Then Return G2dRett.Nullo
      'Prepara il risultato
      Dim i, ii As Integer
      Dim ele As CadElemento
      Dim ris As G2dRett = G2dRett.Nullo
      ' The result is seeded from the first element whose default Boolean-indexed property is True
      ' for sheet units. Seeding avoids folding real rectangles into G2dRett.Nullo.
      For i = 0 To Me.Numero - 1
         ele = Me(i)
         If ele(True) Then
            'Inizializza i limiti alli'oggetto trovato
            ris = ele.Limiti(dis, tr, ist)
            Exit For
         End If
      Next
      Dim e As G2dRett
      ' When no element passed the first search, i has run past the end, so this loop does nothing
      ' and the result stays G2dRett.Nullo. Otherwise it starts just after the element that seeded
      ' ris. Any element skipped before that one already failed the test, so starting here loses
      ' nothing.
      For ii = i + 1 To Me.Numero - 1
         ele = Me(ii)
         If ele(True) Then
            e = ele.Limiti(dis, tr, ist)
            ' Both corners of each later element's rectangle are taken into ris. For example, a
            ' seed of (0,0)-(2,1) and a next rectangle of (1,-1)-(3,0) grow ris to take in (1,-1)
            ' and (3,0).
            ris.Includi(e.PMin)
            ris.Includi(e.PMax)
         End If
      Next
      Return ris
   End Function

   ''' <summary>
   ''' Esegue il calcolo dei limiti
   ''' </summary>
   ''' <returns>Limiti del gruppo</returns>
   Private Function LimCalcola() As G2dRett
      'Controlla il numero degli elementi
      If Me.Numero <= 0 Then Return G2dRett.Nullo
      'Prepara il risultato
      Dim i, ii As Integer
      Dim ele As CadElemento
      Dim ris As G2dRett = G2dRett.Nullo
      ' This does the same as the sheet-unit version, but tests the property with False and uses
      ' each element's own Limiti, with no drawer, transform or styles.
      For i = 0 To Me.Numero - 1
         ele = Me(i)
         If ele(False) Then
            'Inizializza i limiti alli'oggetto trovato
            ris = ele.Limiti
            Exit For
         End If
      Next
      Dim e As G2dRett
      For ii = i + 1 To Me.Numero - 1
         ele = Me(ii)
         If ele(False) Then
            e = ele.Limiti
            ris.Includi(e.PMin)
            ris.Includi(e.PMax)
         End If
      Next
      Return ris
   End Function

   ''' <summary>
   ''' Clona l'insieme
   ''' </summary>
   ''' <returns>Insieme clonato</returns>
   ''' <remarks>Parametri controllati.</remarks>
   Friend Overloads Function Clone() As CadInsElementi
      Dim ile As New CadInsElementi
      With ile.Buffer
         ' The buffer is sized first and then each slot is filled with a clone of the matching
         ' element. This way the copy shares no element objects with this set.
         .Numero = Me.Numero
         For i As Integer = 0 To Me.Numero - 1
            .Item(i) = Me.Buffer.Item(i).Clone
         Next
      End With
      ' The copy carries this set's flag. This replaces the True set by the constructor.
      ile.m_mod = Me.m_mod
      Return ile
   End Function

   Private Function clone1() As Object Implements System.ICloneable.Clone
      Return Me.Clone
   End Function

   ''' <summary>
   ''' Alla fine della deserializzazione viene impostato il flag modo il valore TRUE.
   ''' </summary>
   ''' <param name="sender">Oggetto che ha avviato la deserializzazione</param>
   Public Sub OnDeserialization(ByVal sender As Object) Implements System.Runtime.Serialization.IDeserializationCallback.OnDeserialization
      ' m_mod is marked NonSerialized, so it comes back False after deserialization. It is set
      ' True here so that a loaded set counts as modified, matching the constructor.
      Me.m_mod = True
   End Sub
#End Region

End Class
