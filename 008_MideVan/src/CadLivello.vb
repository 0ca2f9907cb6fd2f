Option Strict On
Option Explicit On

''' <summary>
''' Dati di un livello
''' </summary>
<Serializable()> _
Friend NotInheritable Class CadLivello
  Implements System.ICloneable
  ''' <summary>
  ''' Orders layers by Nome for both the non-generic and the generic sort interfaces.
  ''' </summary>
  Friend Class ConfrontaPerNome
    Implements IComparer, IComparer(Of CadLivello)
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
      If x Is Nothing AndAlso y Is Nothing Then Return 0
      ' Nothing sorts before any layer, and two Nothing values compare equal.
      If x Is Nothing Then Return -1
      If y Is Nothing Then Return 1
      ' CType throws InvalidCastException when an argument is not a CadLivello.
      Dim lv1 As CadLivello = CType(x, CadLivello)
      Dim lv2 As CadLivello = CType(y, CadLivello)
      ' lv1 and lv2 are typed CadLivello, so this call binds to the typed overload below rather
      ' than recursing.
      Return Compare(lv1, lv2)
    End Function
    Public Function Compare(ByVal x As CadLivello, ByVal y As CadLivello) As Integer Implements IComparer(Of CadLivello).Compare
      ' This path reads Nome on both arguments, so neither may be Nothing. String.Compare is
      ' case-sensitive and uses the current culture, and a Nothing name sorts before any other
      ' name.
      Return String.Compare(x.Nome, y.Nome)
    End Function
  End Class
  ''' <summary>
  ''' Costruttore
  ''' </summary>
  Friend Sub New(ByVal nome As String)
    ' The name is stored as given. Nothing, empty or repeated names are not checked here.
    m_nome = nome
    ' A new layer counts as modified until Modificato is set to False. The default state sets
    ' every action bit, but only four protected bits: Aggiungibile, Eliminabile, Modificabile
    ' and Copiabile. The resulting mask is 0x157FD5 (1408981).
    m_mod = True
    ' gli stati di default sono tutto attivo
    m_st = LivStato.Visibile _
         Or LivStato.Misurabile _
         Or LivStato.Selezionabile _
         Or LivStato.Aggiungibile _
         Or LivStato.AggiungibileProtetto _
         Or LivStato.Eliminabile _
         Or LivStato.EliminabileProtetto _
         Or LivStato.Modificabile _
         Or LivStato.ModificabileProtetto _
         Or LivStato.Copiabile _
         Or LivStato.CopiabileProtetto _
         Or LivStato.Stampabile _
         Or LivStato.Intrappolabile _
         Or LivStato.Leggibile _
         Or LivStato.Esportabile
  End Sub
  ''' <summary>
  ''' Nome del livello
  ''' </summary>
  Friend Property Nome() As String
    Get
      Return m_nome
    End Get
    Set(ByVal value As String)
      ' Renaming does not set m_mod, so Modificato stays as it was after a name change.
      m_nome = value
    End Set
  End Property
  ''' <summary>
  ''' Each action owns two adjacent bits: the action at bit 2k and its Protetto variant at bit
  ''' 2k+1. That gives eleven pairs in bits 0 to 21. Renumbering an existing member changes the
  ''' meaning of any stored Stato value.
  ''' </summary>
  <Serializable()> _
  <Flags()> _
  Friend Enum LivStato
    ''' <summary>
    ''' With Nessuno every plain and effective state reads False.
    ''' </summary>
    Nessuno = 0
    Visibile = 1 << 0
    VisibileProtetto = 1 << 1
    Misurabile = 1 << 2
    MisurabileProtetto = 1 << 3
    Selezionabile = 1 << 4
    SelezionabileProtetto = 1 << 5
    Aggiungibile = 1 << 6
    AggiungibileProtetto = 1 << 7
    Eliminabile = 1 << 8
    EliminabileProtetto = 1 << 9
    Modificabile = 1 << 10
    ModificabileProtetto = 1 << 11
    Copiabile = 1 << 12
    CopiabileProtetto = 1 << 13
    Stampabile = 1 << 14
    StampabileProtetto = 1 << 15
    Intrappolabile = 1 << 16
    IntrappolabileProtetto = 1 << 17
    Leggibile = 1 << 18
    LeggibileProtetto = 1 << 19
    Esportabile = 1 << 20
    EsportabileProtetto = 1 << 21
  End Enum
  ''' <summary>
  ''' Stato generale di visualizzazione
  ''' </summary>
  Friend Property Stato() As LivStato
    Get
      Return m_st
    End Get
    Set(ByVal value As LivStato)
      ' Assigning the same mask leaves m_mod untouched, so only a real change marks the layer
      ' modified.
      If m_st <> value Then
        m_st = value
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) attivazione Esportazione
  ''' </summary>
  Friend Property StatoEsportabile() As Boolean
    Get
      ' The flag is on when its bit is set in m_st. The other bits do not affect it.
      If (m_st And LivStato.Esportabile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      ' The comparison goes through the getter, so a repeated assignment neither rewrites m_st
      ' nor sets m_mod. Every flag setter below follows this pattern.
      If StatoEsportabile <> value Then
        If value Then
          m_st = m_st Or LivStato.Esportabile
        Else
          ' And Not clears only this bit and leaves the other flags as they were.
          m_st = m_st And Not LivStato.Esportabile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) Esportabile protetto
  ''' </summary>
  Friend Property StatoEsportabileProtetto() As Boolean
    Get
      If (m_st And LivStato.EsportabileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoEsportabileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.EsportabileProtetto
        Else
          m_st = m_st And Not LivStato.EsportabileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) Esportabile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoEsportabileAttivo() As Boolean
    Get
      ' Only the Esportabile bit counts here. Neither visibility nor EsportabileProtetto changes
      ' the result, so a hidden layer still reports itself exportable.
      Return Me.StatoEsportabile
    End Get
  End Property
  ''' <summary>
  ''' Stato (SI/NO) Visibile 
  ''' </summary>
  Friend Property StatoVisibile() As Boolean
    Get
      If (m_st And LivStato.Visibile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoVisibile <> value Then
        If value Then
          m_st = m_st Or LivStato.Visibile
        Else
          m_st = m_st And Not LivStato.Visibile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) Visibile protetto
  ''' </summary>
  Friend Property StatoVisibileProtetto() As Boolean
    Get
      If (m_st And LivStato.VisibileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoVisibileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.VisibileProtetto
        Else
          m_st = m_st And Not LivStato.VisibileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) Visibile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoVisibileAttivo() As Boolean
    Get
      ' VisibileProtetto plays no part, so this always equals StatoVisibile.
      Return Me.StatoVisibile
    End Get
  End Property
  ''' <summary>
  ''' Stato (SI/NO) Misurabile
  ''' </summary>
  Friend Property StatoMisurabile() As Boolean
    Get
      If (m_st And LivStato.Misurabile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoMisurabile <> value Then
        If value Then
          m_st = m_st Or LivStato.Misurabile
        Else
          m_st = m_st And Not LivStato.Misurabile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) misurabile protetto
  ''' </summary>
  Friend Property StatoMisurabileProtetto() As Boolean
    Get
      If (m_st And LivStato.MisurabileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoMisurabileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.MisurabileProtetto
        Else
          m_st = m_st And Not LivStato.MisurabileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) misurabile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoMisurabileAttivo() As Boolean
    Get
      ' Effective measurability. When MisurabileProtetto is set, the Misurabile bit alone
      ' decides, even on a hidden layer. When it is clear, the layer must also be visible.
      ' Example: with Visibile off and Misurabile on, this gives False if the protected bit is
      ' clear and True if it is set.
      If StatoMisurabileProtetto Then
        Return StatoMisurabile
      Else
        Return StatoVisibile And StatoMisurabile
      End If
    End Get
  End Property
  ''' <summary>
  ''' Stato (SI/NO) selezionabile
  ''' </summary>
  Friend Property StatoSelezionabile() As Boolean
    Get
      If (m_st And LivStato.Selezionabile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoSelezionabile <> value Then
        If value Then
          m_st = m_st Or LivStato.Selezionabile
        Else
          m_st = m_st And Not LivStato.Selezionabile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) selezionabile protetto
  ''' </summary>
  Friend Property StatoSelezionabileProtetto() As Boolean
    Get
      If (m_st And LivStato.SelezionabileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoSelezionabileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.SelezionabileProtetto
        Else
          m_st = m_st And Not LivStato.SelezionabileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) selezionabile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoSelezionabileAttivo() As Boolean
    Get
      ' Same rule as StatoMisurabileAttivo. SelezionabileProtetto makes selection independent of
      ' visibility; without it a hidden layer is never selectable.
      If StatoSelezionabileProtetto Then
        Return StatoSelezionabile
      Else
        Return Me.StatoVisibile And StatoSelezionabile
      End If
    End Get
  End Property
  ''' <summary>
  ''' Stato (SI/NO) aggiungibile
  ''' </summary>
  Friend Property StatoAggiungibile() As Boolean
    Get
      If (m_st And LivStato.Aggiungibile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoAggiungibile <> value Then
        If value Then
          m_st = m_st Or LivStato.Aggiungibile
        Else
          m_st = m_st And Not LivStato.Aggiungibile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) aggiungibile protetto
  ''' </summary>
  Friend Property StatoAggiungibileProtetto() As Boolean
    Get
      If (m_st And LivStato.AggiungibileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoAggiungibileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.AggiungibileProtetto
        Else
          m_st = m_st And Not LivStato.AggiungibileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) aggiungibile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoAggiungibileAttivo() As Boolean
    Get
      ' Only the Aggiungibile bit counts. AggiungibileProtetto and visibility do not, so a
      ' hidden layer still reports that elements can be added.
      Return Me.StatoAggiungibile
    End Get
  End Property
  ''' <summary>
  ''' Stato (SI/NO) eliminabile
  ''' </summary>
  Friend Property StatoEliminabile() As Boolean
    Get
      If (m_st And LivStato.Eliminabile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoEliminabile <> value Then
        If value Then
          m_st = m_st Or LivStato.Eliminabile
        Else
          m_st = m_st And Not LivStato.Eliminabile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) eliminabile protetto
  ''' </summary>
  Friend Property StatoEliminabileProtetto() As Boolean
    Get
      If (m_st And LivStato.EliminabileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoEliminabileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.EliminabileProtetto
        Else
          m_st = m_st And Not LivStato.EliminabileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) eliminabile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoEliminabileAttivo() As Boolean
    Get
      ' Only the Eliminabile bit counts. EliminabileProtetto and visibility do not change the
      ' result.
      Return Me.StatoEliminabile
    End Get
  End Property
  ''' <summary>
  ''' Stato (SI/NO) modificabile
  ''' </summary>
  Friend Property StatoModificabile() As Boolean
    Get
      If (m_st And LivStato.Modificabile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoModificabile <> value Then
        If value Then
          m_st = m_st Or LivStato.Modificabile
        Else
          m_st = m_st And Not LivStato.Modificabile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) modificabile protetto
  ''' </summary>
  Friend Property StatoModificabileProtetto() As Boolean
    Get
      If (m_st And LivStato.ModificabileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoModificabileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.ModificabileProtetto
        Else
          m_st = m_st And Not LivStato.ModificabileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) modificabile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoModificabileAttivo() As Boolean
    Get
      ' Only the Modificabile bit counts. ModificabileProtetto and visibility do not change the
      ' result.
      Return Me.StatoModificabile
    End Get
  End Property
  ''' <summary>
  ''' Stato (SI/NO) copiabile
  ''' </summary>
  Friend Property StatoCopiabile() As Boolean
    Get
      If (m_st And LivStato.Copiabile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoCopiabile <> value Then
        If value Then
          m_st = m_st Or LivStato.Copiabile
        Else
          m_st = m_st And Not LivStato.Copiabile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) copiabile protetto 
  ''' </summary>
  Friend Property StatoCopiabileProtetto() As Boolean
    Get
      If (m_st And LivStato.CopiabileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoCopiabileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.CopiabileProtetto
        Else
          m_st = m_st And Not LivStato.CopiabileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) copiabile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoCopiabileAttivo() As Boolean
    Get
      ' Same rule as StatoMisurabileAttivo, applied to the copy flags. The constructor sets
      ' CopiabileProtetto, so a new layer stays copyable when hidden.
      If StatoCopiabileProtetto Then
        Return StatoCopiabile
      Else
        Return StatoVisibile And StatoCopiabile
      End If
    End Get
  End Property
  ''' <summary>
  ''' Stato (SI/NO) stampabile
  ''' </summary>
  Friend Property StatoStampabile() As Boolean
    Get
      If (m_st And LivStato.Stampabile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoStampabile <> value Then
        If value Then
          m_st = m_st Or LivStato.Stampabile
        Else
          m_st = m_st And Not LivStato.Stampabile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) stampabile protetto 
  ''' </summary>
  Friend Property StatoStampabileProtetto() As Boolean
    Get
      If (m_st And LivStato.StampabileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoStampabileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.StampabileProtetto
        Else
          m_st = m_st And Not LivStato.StampabileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) stampabile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoStampabileAttivo() As Boolean
    Get
      ' Same rule, printing flags. StampabileProtetto starts clear, so by default a hidden layer
      ' does not print.
      If StatoStampabileProtetto Then
        Return StatoStampabile
      Else
        Return StatoVisibile And StatoStampabile
      End If
    End Get
  End Property
  ''' <summary>
  ''' Stato (SI/NO) intrappolabile 
  ''' </summary>
  Friend Property StatoIntrappolabile() As Boolean
    Get
      If (m_st And LivStato.Intrappolabile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoIntrappolabile <> value Then
        If value Then
          m_st = m_st Or LivStato.Intrappolabile
        Else
          m_st = m_st And Not LivStato.Intrappolabile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) intrappolabile protetto 
  ''' </summary>
  Friend Property StatoIntrappolabileProtetto() As Boolean
    Get
      If (m_st And LivStato.IntrappolabileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoIntrappolabileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.IntrappolabileProtetto
        Else
          m_st = m_st And Not LivStato.IntrappolabileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) intrappolabile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoIntrappolabileAttivo() As Boolean
    Get
      ' Same rule, snapping flags. IntrappolabileProtetto starts clear, so by default snapping
      ' follows visibility.
      If StatoIntrappolabileProtetto Then
        Return StatoIntrappolabile
      Else
        Return StatoVisibile And StatoIntrappolabile
      End If
    End Get
  End Property
  ''' <summary>
  ''' Stato (SI/NO) leggibile (non editabile)
  ''' </summary>
  Friend Property StatoLeggibile() As Boolean
    Get
      If (m_st And LivStato.Leggibile) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoLeggibile <> value Then
        If value Then
          m_st = m_st Or LivStato.Leggibile
        Else
          m_st = m_st And Not LivStato.Leggibile
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) leggibile (non editabile) protetto 
  ''' </summary>
  Friend Property StatoLeggibileProtetto() As Boolean
    Get
      If (m_st And LivStato.LeggibileProtetto) <> 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If StatoLeggibileProtetto <> value Then
        If value Then
          m_st = m_st Or LivStato.LeggibileProtetto
        Else
          m_st = m_st And Not LivStato.LeggibileProtetto
        End If
        m_mod = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stato (SI/NO) leggibile effettivo
  ''' </summary>
  Friend ReadOnly Property StatoLeggibileAttivo() As Boolean
    Get
      ' Same rule, read flags. LeggibileProtetto starts clear, so by default a hidden layer is
      ' not readable.
      If StatoLeggibileProtetto Then
        Return StatoLeggibile
      Else
        Return StatoVisibile And StatoLeggibile
      End If
    End Get
  End Property
  ''' <summary>
  ''' Elemento in elenco o nullo se non c'è
  ''' </summary>
  Default Friend ReadOnly Property Elemento(ByVal i As Integer) As CadElemento
    Get
      Return m_el(i)
    End Get
  End Property
  ''' <summary>
  ''' Numero di elementi
  ''' </summary>
  Friend ReadOnly Property Numero() As Integer
    Get
      Return m_el.Numero
    End Get
  End Property
  ''' <summary>
  ''' Numero di elementi con determinato stato
  ''' </summary>
  Friend ReadOnly Property Numero(ByVal s As Cad.EleStato) As Integer
    Get
      ' Counts only elements in state s. Numero without an argument counts all of them.
      Return m_el.Numero(s)
    End Get
  End Property
  ''' <summary>
  ''' Numero di punti caratteristici di un elemento
  ''' </summary>
  Friend ReadOnly Property ElementoNumeroPc(ByVal iel As Integer) As Integer
    Get
      Return m_el.ElementoNumeroPc(iel)
    End Get
  End Property
  ''' <summary>
  ''' punto caratteristico di un elemento (nothing se non c'è)
  ''' </summary>
  Friend ReadOnly Property ElementoPc(ByVal iel As Integer, ByVal ino As Integer) As G2dPunto
    Get
      Return m_el.ElementoPc(iel, ino)
    End Get
  End Property
  ''' <summary>
  ''' Imposta nuovo punto caratteristico di un elemento (modifica solo punti predefiniti)
  ''' </summary>
  Friend Function ElementoPcImposta(ByVal iel As Integer, ByVal ino As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
    Return m_el.ElementoPcImposta(iel, ino, pc, pdef)
  End Function
  ''' <summary>
  ''' Imposta nuovo punto caratteristico di traslazione di un elemento (modifica solo punti predefiniti)
  ''' </summary>
  Friend Function ElementoPtTraImposta(ByVal iel As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
    Return m_el.ElementoPtTraImposta(iel, pc, pdef)
  End Function
  ''' <summary>
  ''' Imposta nuovo punto caratteristico di rotazione di un elemento (modifica solo punti predefiniti)
  ''' </summary>
  Friend Function ElementoPtRotImposta(ByVal iel As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
    Return m_el.ElementoPtRotImposta(iel, pc, pdef)
  End Function
  ''' <summary>
  ''' Attributo di modifica
  ''' </summary>
  Friend Property Modificato() As Boolean
    Get
      ' The layer reads as modified when either its own flag or the element collection's flag is
      ' set.
      If m_mod OrElse m_el.Modificato Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      ' The setter writes both flags. Setting False clears the layer and its elements together,
      ' and setting True marks both.
      m_mod = value
      m_el.Modificato = value
    End Set
  End Property
  ''' <summary>
  ''' Aggiunge un elemento
  ''' </summary>
  Friend Sub Aggiungi(ByVal ele As CadElemento)
    m_el.Aggiungi(ele)
  End Sub
  ''' <summary>
  ''' Aggiunge elemento AR_Arco
  ''' </summary>
  Friend Function AggiungiArco(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto,
                           ByVal str As Integer, ByVal info As String, ByVal col As Color) As CadEleArco
    ' Each helper builds the element, stores the style index under the style kind that element
    ' type uses, sets the colour and adds it through Aggiungi. It returns the same instance so
    ' the caller can keep adjusting it.
    Dim sar As New CadEleArco(p0, p1, p2, info)
    sar.Stile(CadStile.TipologiaStile.Tratteggio) = str
    sar.Colore = col
    Aggiungi(sar)
    Return sar
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_Cerchio
  ''' </summary>
  Friend Function AggiungiCerchio(ByVal c As G2dPunto, ByVal d As Double,
                           ByVal str As Integer, ByVal sre As Integer, ByVal info As String, ByVal col As Color) As CadEleCerchio
    ' Closed shapes take a fill style (Retino) in addition to the line style.
    Dim sel As New CadEleCerchio(c, d, info)
    sel.Stile(CadStile.TipologiaStile.Tratteggio) = str
    sel.Stile(CadStile.TipologiaStile.Retino) = sre
    sel.Colore = col
    Aggiungi(sel)
    Return sel
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_Poligono
  ''' </summary>
  Friend Function AggiungiPoligono(ByVal pol As G2dPoligono,
                           ByVal str As Integer, ByVal sre As Integer, ByVal info As String, ByVal col As Color) As CadElePoligono
    Dim sel As New CadElePoligono(pol, info)
    sel.Stile(CadStile.TipologiaStile.Tratteggio) = str
    sel.Stile(CadStile.TipologiaStile.Retino) = sre
    sel.Colore = col
    Aggiungi(sel)
    Return sel
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_Polilinea
  ''' </summary>
  Friend Function AggiungiPolilinea(ByVal pol As G2dPolilinea,
                           ByVal str As Integer, ByVal info As String, ByVal col As Color) As CadElePolilinea
    Dim sel As New CadElePolilinea(pol, info)
    sel.Stile(CadStile.TipologiaStile.Tratteggio) = str
    sel.Colore = col
    Aggiungi(sel)
    Return sel
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_Segmento
  ''' </summary>
  Friend Function AggiungiSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto,
                           ByVal str As Integer, ByVal info As String, ByVal col As Color) As CadEleSegmento
    Dim sse As New CadEleSegmento(p0, p1, info)
    sse.Stile(CadStile.TipologiaStile.Tratteggio) = str
    sse.Colore = col
    Aggiungi(sse)
    Return sse
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_Retta
  ''' </summary>
  Friend Function AggiungiRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore,
                           ByVal str As Integer, ByVal info As String, ByVal col As Color) As CadEleRetta
    Dim ser As New CadEleRetta(pr, vr, info)
    ser.Stile(CadStile.TipologiaStile.Tratteggio) = str
    ser.Colore = col
    Aggiungi(ser)
    Return ser
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_Testo
  ''' </summary>
  Friend Function AggiungiTesto(ByVal p0 As G2dPunto, ByVal s As String, ByVal ang As Double,
                          ByVal all As G2d.Allineamento, ByVal ste As Integer, ByVal info As String, ByVal col As Color) As CadEleTesto
    ' Texts store their style index under the Testo kind, not Tratteggio.
    Dim ste1 As New CadEleTesto(p0, s, ang, all, info)
    ste1.Stile(CadStile.TipologiaStile.Testo) = ste
    ste1.Colore = col
    Aggiungi(ste1)
    Return ste1
  End Function
  ''' <summary>
  ''' Agiunge elemento EL_CasellaTesto
  ''' </summary>
  Friend Function AggiungiCasellaTesto(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal txt As String,
                                   ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal ada As Cad.MCAdattamento,
                                   ByVal marg As G2d.MarginiRett, ByVal ste As Integer, ByVal info As String,
                                   ByVal col As Color) As CadEleCasellaTesto
    Dim stx As New CadEleCasellaTesto(p0, bas, alt, txt, ang, all, ada, marg, info)
    stx.Stile(CadStile.TipologiaStile.Testo) = ste
    stx.Colore = col
    Aggiungi(stx)
    Return stx
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_Quota
  ''' </summary>
  Friend Function AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto,
                          ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento,
                          ByVal stq As Integer, ByVal info As String, ByVal col As Color) As CadEleQuota
    Dim sqo As New CadEleQuota(p0, p1, pt, taq, all, info)
    sqo.Stile(CadStile.TipologiaStile.Quota) = stq
    sqo.Colore = col
    Aggiungi(sqo)
    Return sqo
  End Function
  Friend Function AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto,
                          ByVal taq As Cad.TipoQuota, ByVal tes As String, ByVal all As G2d.Allineamento,
                          ByVal stq As Integer, ByVal info As String, ByVal col As Color) As CadEleQuota
    Dim sqo As New CadEleQuota(p0, p1, pt, taq, tes, all, info)
    sqo.Stile(CadStile.TipologiaStile.Quota) = stq
    sqo.Colore = col
    Aggiungi(sqo)
    Return sqo
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_QuotaConnessa
  ''' </summary>
  Friend Function AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto,
                                    ByVal all As G2d.Allineamento, ByVal ang As Double,
                                    ByVal stq As Integer, ByVal info As String, ByVal col As Color) As CadEleQuotaConnessa
    Dim sqo As New CadEleQuotaConnessa(pt, pl, pq, all, ang, info)
    ' Connected dimensions use their own QuotaConnessa style kind, separate from the Quota kind
    ' used by AggiungiQuota.
    sqo.Stile(CadStile.TipologiaStile.QuotaConnessa) = stq
    sqo.Colore = col
    Aggiungi(sqo)
    Return sqo
  End Function
  Friend Function AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto,
                                    ByVal tes As String, ByVal all As G2d.Allineamento, ByVal ang As Double,
                                    ByVal stq As Integer, ByVal info As String, ByVal col As Color) As CadEleQuotaConnessa
    Dim sqo As New CadEleQuotaConnessa(pt, pl, pq, tes, all, ang, info)
    sqo.Stile(CadStile.TipologiaStile.QuotaConnessa) = stq
    sqo.Colore = col
    Aggiungi(sqo)
    Return sqo
  End Function

  ''' <summary>
  ''' Aggiunge elemento NE_Vettore
  ''' </summary>
  Friend Function AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal all As G2d.Allineamento,
                          ByVal stv As Integer, ByVal info As String, ByVal col As Color) As CadEleVettore
    Dim sve As New CadEleVettore(p, v, daco, all, info)
    sve.Stile(CadStile.TipologiaStile.Vettore) = stv
    sve.Colore = col
    Aggiungi(sve)
    Return sve
  End Function
  Friend Function AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal tes As String,
                                  ByVal all As G2d.Allineamento, ByVal stv As Integer, ByVal info As String,
                                  ByVal col As Color) As CadEleVettore
    Dim sve As New CadEleVettore(p, v, daco, tes, all, info)
    sve.Stile(CadStile.TipologiaStile.Vettore) = stv
    sve.Colore = col
    Aggiungi(sve)
    Return sve
  End Function

  ''' <summary>
  ''' Agiunge elemento EL_ScalaGraduata
  ''' </summary>
  Friend Function AggiungiScalaGraduata(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal all As G2d.Allineamento,
                                    ByVal ang As Double, ByVal tsg As Cad.TipoScalaGraduata,
                                    ByVal ps As Double, ByVal v0 As Double, ByVal v1 As Double,
                                    ByVal sts As Integer, ByVal info As String, ByVal col As Color) As CadEleScalaGraduata
    Dim sgr As New CadEleScalaGraduata(p0, p1, all, ang, tsg, ps, v0, v1, info)
    sgr.Stile(CadStile.TipologiaStile.ScalaGraduata) = sts
    sgr.Colore = col
    Aggiungi(sgr)
    Return sgr
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_Gradiente Triangolare
  ''' </summary>
  Friend Function AggiungiGradienteTri(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal sim As Integer,
                                   ByVal info As String, ByVal col As Color) As CadEleGradienteTri
    Dim egt As New CadEleGradienteTri(pg, cg, info)
    ' Gradients store their style index under the Immagine kind.
    egt.Stile(CadStile.TipologiaStile.Immagine) = sim
    egt.Colore = col
    Aggiungi(egt)
    Return egt
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_Gradiente Quadrangolare
  ''' </summary>
  Friend Function AggiungiGradienteQuad(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal sim As Integer,
                                    ByVal info As String, ByVal col As Color) As CadEleGradienteQuad
    Dim egq As New CadEleGradienteQuad(pg, cg, info)
    egq.Stile(CadStile.TipologiaStile.Immagine) = sim
    egq.Colore = col
    Aggiungi(egq)
    Return egq
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_MagliaTri
  ''' </summary>
  Friend Function AggiungiMagliaTri(ByVal p() As G2dPunto, ByVal i() As Integer, ByVal ct() As Color, ByVal cv() As Double,
                                ByVal str As Integer, ByVal info As String, ByVal col As Color) As CadEleMagliaTri
    Dim emt As New CadEleMagliaTri(p, i, ct, cv, info)
    ' Meshes store their style index under the Maglia kind.
    emt.Stile(CadStile.TipologiaStile.Maglia) = str
    emt.Colore = col
    Aggiungi(emt)
    Return emt
  End Function
  ''' <summary>
  ''' Aggiunge elemento EL_Blocco
  ''' </summary>
  Friend Function AggiungiBlocco(ByVal blc As CadBlocco) As CadBlocco
    ' A block is added as passed. No style or colour is assigned here.
    Aggiungi(blc)
    Return blc
  End Function
  ''' <summary>
  ''' Aggiunge elemento attualmente istanziato
  ''' al termine della serie di caricamento
  ''' </summary>
  Friend Function AggiungiElemento(ByVal ele As CadElemento) As CadElemento
    ' Unlike the helpers above, this leaves style and colour as the element already has them.
    Aggiungi(ele)
    Return ele
  End Function
  ''' <summary>
  ''' Elimina un elemento
  ''' </summary>
  Friend Sub Elimina(ByVal i As Integer)
    m_el.Elimina(i)
  End Sub
  ''' <summary>
  ''' Svuota l'elenco
  ''' </summary>
  Friend Sub Svuota()
    m_el.Svuota()
  End Sub
  ''' <summary>
  ''' Esegue su un elemento
  ''' </summary>
  Friend Sub EleEsegui(ByVal o As ICadOperazione, ByVal iliv As Integer, ByVal iele As Integer)
    ' The layer stores no index of its own. iliv is forwarded unchanged to the element
    ' collection.
    m_el.EleEsegui(o, iliv, iele)
  End Sub
  ''' <summary>
  ''' Esegue su tutti gli elementi del livello
  ''' </summary>
  Friend Sub EleEsegui(ByVal o As ICadOperazione, ByVal iliv As Integer)
    m_el.EleEsegui(o, iliv)
  End Sub
  ''' <summary>
  ''' Ricerca sugli elementi del livello
  ''' </summary>
  Friend Sub EleRicerca(ByVal r As ICadRicerca, ByVal iliv As Integer)
    m_el.EleRicerca(r, iliv)
  End Sub
  ''' <summary>
  ''' Disegna gli elementi visibili
  ''' </summary>
  Friend Sub EleDisegna(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
    ' Drawing is forwarded without checking StatoVisibile or StatoVisibileAttivo. Whether a
    ' hidden layer is drawn is up to the caller.
    m_el.EleDisegna(dis, tr_rf, tr_fd, ist, opzd)
  End Sub
  ''' <summary>
  ''' Disegna gli elementi visibili in base allo stato (Attivi/NonAttivi)
  ''' </summary>
  Friend Sub EleDisegna(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno, ByVal s As Cad.EleStato)
    m_el.EleDisegna(dis, tr_rf, tr_fd, ist, opzd, s)
  End Sub
  ''' <summary>
  ''' Disegna i nodi degli elementi visibili
  ''' </summary>
  Friend Sub EleDisegnaNodi(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal opzd As Cad.OpzDisegno)
    m_el.EleDisegnaNodi(dis, tr_rf, tr_fd, opzd)
  End Sub
  ''' <summary>
  ''' Esporta in DXF gli elementi visibili
  ''' </summary>
  Friend Sub EleEsporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
    ' StatoEsportabile is not checked here. The caller decides whether this layer is exported.
    m_el.EleEsporta(sc, opz, tr_rf, ist)
  End Sub
  ''' <summary>
  ''' Verifica se almeno un elemento è dotato di limiti
  ''' </summary>
  Friend Function EleHaLimiti(ByVal fog As Boolean) As Boolean
    Return m_el.EleHaLimiti(fog)
  End Function
  ''' <summary>
  ''' Restituisce il rettangolo che inscatola tutti gli elementi Visibili
  ''' del livello (non vuoto se c'è almeno un elemento)
  ''' </summary>
  Friend Function EleLimiti() As G2dRett
    Return m_el.EleLimiti()
  End Function
  ''' <summary>
  ''' Restituisce il rettangolo che inscatola di tutti gli elementi del livello
  ''' (ricalcolati se non buoni) (non vuoto se c'è almeno un elemento con limiti)
  ''' </summary>
  Friend Function EleLimiti(ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
    Return m_el.EleLimiti(dis, tr, ist)
  End Function
  ''' <summary>
  ''' Seleziona/Deseleziona gli elementi Visibili
  ''' Restituisce Numero elementi interessati
  ''' </summary>
  Friend Function EleSeleziona(ByVal ss As Boolean, ByVal s As Cad.EleStato) As Integer
    ' Layer selection flags are not consulted here. The caller decides through
    ' StatoSelezionabileAttivo.
    Return m_el.EleSeleziona(ss, s)
  End Function
  ''' <summary>
  ''' Inverte gli stati di selezione degli elementi Visibili
  ''' Restituisce Numero elementi interessati
  ''' </summary>
  Friend Function EleSelezioneInverti(ByVal s As Cad.EleStato) As Integer
    Return m_el.EleSelezioneInverti(s)
  End Function
  ''' <summary>
  ''' Unisce l'elenco degli elementi 
  ''' all'elenco dei Visibili 
  ''' con indice maggiore di iEle
  ''' Restituisce Numero elementi interessati
  ''' </summary>
  Friend Function EleSelezionaUnisci(ByVal i As Integer, ByVal s As Cad.EleStato) As Integer
    Return m_el.EleSelezionaUnisci(i, s)
  End Function
  ''' <summary>
  ''' Interseca l'elenco degli elementi 
  ''' con l'elenco dei Visibili 
  ''' con indice maggiore di iEle
  ''' Restituisce Numero elementi interessati
  ''' </summary>
  Friend Function EleSelezionaInterseca(ByVal i As Integer, ByVal s As Cad.EleStato) As Integer
    Return m_el.EleSelezionaInterseca(i, s)
  End Function
  ''' <summary>
  ''' Esclude l'elenco degli elementi 
  ''' dall'elenco dei Visibili 
  ''' con indice maggiore di iEle
  ''' Restituisce Numero elementi interessati
  ''' </summary>
  Friend Function EleSelezionaEscludi(ByVal i As Integer, ByVal s As Cad.EleStato) As Integer
    Return m_el.EleSelezionaEscludi(i, s)
  End Function
  ''' <summary>
  ''' Ricerca gli elementi che soddisfano la condizione 
  ''' e li aggiunge all'elenco dei Selezionati, che 
  ''' viene preventivamente svuotato; gli elementi aggiunti sono 
  ''' QUELLI MAGGIORI DELL'ENTITA' SELEZIONATO e gli elementi aggiunti 
  ''' assumono stato selezionato; tale comportamento è FINALIZZATO 
  ''' per ricerche condotte per successiva sostituzione di entità. 
  ''' Se iliv è minore del livello attualmente selezionato allora 
  ''' la ricerca è svolta su tutti i livelli e si arresta al primo 
  ''' elemento trovato, se è maggiore si arresta ai successivi livelli, 
  ''' se è uguale si arresta al termine dei livelli
  ''' Restituisce Numero elementi interessati
  ''' </summary>
  Friend Function EleSelezionaUnisci(ByVal c As ICadCondizione, ByVal s As Cad.EleStato, ByVal iliv As Integer) As Integer
    Return m_el.EleSelezionaUnisci(c, s, iliv)
  End Function
  ''' <summary>
  ''' Ricerca gli elementi che soddisfano la condizione 
  ''' e li aggiunge all'elenco dei Selezionati, che 
  ''' viene preventivamente svuotato; 
  ''' Restituisce Numero elementi interessati
  ''' </summary>
  Friend Function EleSelezionaInterseca(ByVal c As ICadCondizione, ByVal s As Cad.EleStato, ByVal iliv As Integer) As Integer
    Return m_el.EleSelezionaInterseca(c, s, iliv)
  End Function
  ''' <summary>
  ''' Ricerca gli elementi che soddisfano la condizione 
  ''' e li aggiunge all'elenco dei Selezionati, che 
  ''' viene preventivamente svuotato; 
  ''' Restituisce Numero elementi interessati
  ''' </summary>
  Friend Function EleSelezionaEscludi(ByVal c As ICadCondizione, ByVal s As Cad.EleStato, ByVal iliv As Integer) As Integer
    Return m_el.EleSelezionaEscludi(c, s, iliv)
  End Function
  ''' <summary>
  ''' Trasforma tutti gli elementi Visibili
  ''' </summary>
  Friend Sub EleTrasforma(ByVal tr As G2dTrasf)
    ' No layer flag, Modificabile included, is checked before transforming. The same holds for
    ' the duplicate, colour, style, alignment, delete and move calls below.
    m_el.EleTrasforma(tr)
  End Sub
  ''' <summary>
  ''' Trasforma gli elementi visibili 
  ''' che hanno stato richiesto
  ''' </summary>
  Friend Sub EleTrasforma(ByVal tr As G2dTrasf, ByVal s As Cad.EleStato)
    m_el.EleTrasforma(tr, s)
  End Sub
  ''' <summary>
  ''' Duplica gli elementi Visibili
  ''' </summary>
  Friend Sub EleDuplica(ByVal tr As G2dTrasf)
    m_el.EleDuplica(tr)
  End Sub
  ''' <summary>
  ''' Duplica gli elementi visibili che 
  ''' hanno stato richiesto
  ''' </summary>
  Friend Sub EleDuplica(ByVal tr As G2dTrasf, ByVal s As Cad.EleStato, ByVal ms As Boolean)
    m_el.EleDuplica(tr, s, ms)
  End Sub
  ''' <summary>
  ''' Assegna colore
  ''' </summary>
  Friend Sub EleColore(ByVal col As Color)
    m_el.EleColore(col)
  End Sub
  ''' <summary>
  ''' Assegna colore in base allo stato
  ''' </summary>
  Friend Sub EleColore(ByVal col As Color, ByVal s As Cad.EleStato)
    m_el.EleColore(col, s)
  End Sub
  ''' <summary>
  ''' Assegna stile ai dati suoi e dei componenti
  ''' </summary>
  Friend Sub EleStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)
    m_el.EleStileAssegna(ts, i)
  End Sub
  ''' <summary>
  ''' Assegna stile ai dati suoi e dei componenti
  ''' richiesti in base allo stato
  ''' </summary>
  Friend Sub EleStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer, ByVal s As Cad.EleStato)
    m_el.EleStileAssegna(ts, i, s)
  End Sub
  ''' <summary>
  ''' Elimina stile
  ''' </summary>
  Friend Sub EleStileElimina(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)
    m_el.EleStileElimina(ts, i)
  End Sub
  ''' <summary>
  ''' Sostituisce stile
  ''' </summary>
  Friend Sub EleStileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal iold As Integer, ByVal inew As Integer)
    m_el.EleStileSostituisci(ts, iold, inew)
  End Sub
  ''' <summary>
  ''' Verifica se lo stile è utilizzato
  ''' </summary>
  Friend Function EleStileUtilizzato(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer) As Boolean
    Return m_el.EleStileUtilizzato(ts, i)
  End Function
  ''' <summary>
  ''' Assegna allineamento
  ''' </summary>
  Friend Sub EleAllineamento(ByVal al As G2d.Allineamento)
    m_el.EleAllineamento(al)
  End Sub
  ''' <summary>
  ''' Assegna allineamento richiesto in base allo stato
  ''' </summary>
  Friend Sub EleAllineamento(ByVal al As G2d.Allineamento, ByVal s As Cad.EleStato)
    m_el.EleAllineamento(al, s)
  End Sub
  ''' <summary>
  ''' Assegna allineamento orizzontale
  ''' </summary>
  Friend Sub EleAllineamento(ByVal ao As G2d.AllinOriz)
    m_el.EleAllineamento(ao)
  End Sub
  ''' <summary>
  ''' Assegna allineamento orizzontale richiesto in base allo stato
  ''' </summary>
  Friend Sub EleAllineamento(ByVal ao As G2d.AllinOriz, ByVal s As Cad.EleStato)
    m_el.EleAllineamento(ao, s)
  End Sub
  ''' <summary>
  ''' Assegna allineamento verticale
  ''' </summary>
  Friend Sub EleAllineamento(ByVal av As G2d.AllinVert)
    m_el.EleAllineamento(av)
  End Sub
  ''' <summary>
  ''' Assegna allineamento verticale richiesto in base allo stato
  ''' </summary>
  Friend Sub EleAllineamento(ByVal av As G2d.AllinVert, ByVal s As Cad.EleStato)
    m_el.EleAllineamento(av, s)
  End Sub
  ''' <summary>
  ''' Elimina gli elementi che sono dotati di stato richiesto
  ''' </summary>
  Friend Sub EleElimina(ByVal s As Cad.EleStato)
    m_el.EleElimina(s)
  End Sub
  ''' <summary>
  ''' Sposta nel livello passato gli elementi che sono dotati di stato richiesto
  ''' </summary>
  Friend Sub EleSposta(ByVal liv As CadLivello, ByVal s As Cad.EleStato)
    ' Elements go straight into the target layer's private collection. liv must not be Nothing,
    ' or reading liv.m_el throws NullReferenceException.
    m_el.EleSposta(liv.m_el, s)
  End Sub
#Region "Dati Privati"
  ' dati privati
  Private m_nome As String           ' nome
  ''' <summary>
  ''' Each layer starts with its own collection instance. Clone is the only place here that
  ''' replaces it.
  ''' </summary>
  Private m_el As New CadInsElementi ' elementi
  ''' <summary>
  ''' Writing m_st directly bypasses the m_mod update done by the property setters.
  ''' </summary>
  Private m_st As LivStato           ' stato visualizzazione
  ''' <summary>
  ''' Set by the constructor and by every real state change. It is cleared only through
  ''' Modificato.
  ''' </summary>
  Private m_mod As Boolean           ' attributo di modifica
#End Region
#Region " Interfaccia x IClonable "
  Private Function Clonazione() As Object Implements System.ICloneable.Clone
    ' Both the ICloneable path and the typed call return the copy made by Clone.
    Return Clone()
  End Function
#End Region
  ''' <summary>
  ''' Clonazione profonda
  ''' </summary>
  Public Function Clone() As CadLivello
    ' MemberwiseClone copies m_nome, m_st and m_mod, so the copy keeps the source's modified
    ' flag. On its own it would leave both layers sharing one m_el, which is why m_el is
    ' replaced with m_el.Clone.
    Dim lv As CadLivello = DirectCast(Me.MemberwiseClone(), CadLivello)
    lv.m_el = Me.m_el.Clone
    Return lv
  End Function
End Class
