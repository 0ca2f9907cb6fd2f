Imports System
Imports System.Object

''' <summary>Convenzioni usate per rappresentare tutte le grandezze fisiche gestite dal software.</summary>
Public NotInheritable Class UMisConvenzioni
  Implements ICloneable

  ''' <summary>Insieme di possibili tipologie.</summary>
  Enum Tipologia
    ''' <summary>Unità non specificata.</summary>
    Nessuna
    ''' <summary>Unità di lunghezze.</summary>
    Lunghezze
    ''' <summary>Unità di forze.</summary>
    Forze
    ''' <summary>Unità di coppie e momenti.</summary>
    CoppieEMomenti
    ''' <summary>Unità di carichi lineari.</summary>
    CarichiLineari
    ''' <summary>Unità di carichi di superficie.</summary>
    CarichiDiSuperficie
    ''' <summary>Unità di pesi di volume.</summary>
    PesiDiVolume
    ''' <summary>Unità di coefficienti di Winkler.</summary>
    CoefficientiDiWinkler
    ''' <summary>Unità di tensioni.</summary>
    Tensioni
    ''' <summary>Unità di superfici.</summary>
    Superfici
    ''' <summary>Unità di volumi.</summary>
    Volumi
    ''' <summary>Unità di aree di armatura.</summary>
    AreeFerri
    ''' <summary>Unità di dati di sezioni.</summary>
    DatiSezioni
    ''' <summary>Numero senza unità di misura: il valore si scrive com'è, senza simbolo.</summary>
    AreaNumeroNoDimensione
    ''' <summary>Unità sconosciuta: numero senza unità di misura.</summary>
    Sconosciuta = AreaNumeroNoDimensione
    ''' <summary>Numero generico, senza unità di misura.</summary>
    NumeroGenerico = AreaNumeroNoDimensione
    ''' <summary>Percentuale, numero senza unità di misura.</summary>
    Percentuale = AreaNumeroNoDimensione
    ''' <summary>Angoli: le convenzioni non ne scelgono l'unità, che resta quella di base (gradi).</summary>
    Angolo
  End Enum

  ''' <summary>Restituisce la dimensione di una tipologia.</summary>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <returns>La dimensione della tipologia specificato.</returns>
  Public Shared ReadOnly Property DimensioneTipologia(tip As Tipologia) As Dimensione
    Get
      ' Several tipologie share a dimension. CarichiDiSuperficie and Tensioni give Pressione,
      ' PesiDiVolume and CoefficientiDiWinkler give PesoDiVolume, Superfici and AreeFerri give
      ' Superficie, and Lunghezze and DatiSezioni give Lunghezza. Each still has its own field, so
      ' the two members of a pair can hold different units of the same dimension.
      Select Case tip
        Case Tipologia.Lunghezze : Return Dimensione.Lunghezza
        Case Tipologia.Forze : Return Dimensione.Forza
        Case Tipologia.CoppieEMomenti : Return Dimensione.Coppia
        Case Tipologia.CarichiLineari : Return Dimensione.CaricoLineare
        Case Tipologia.CarichiDiSuperficie : Return Dimensione.Pressione
        Case Tipologia.PesiDiVolume : Return Dimensione.PesoDiVolume
        ' The Winkler coefficients field uses the same enum as PesiDiVolume, UnitaPesoDiVolume.
        ' That is why this case returns PesoDiVolume and not a dimension of its own.
        Case Tipologia.CoefficientiDiWinkler : Return Dimensione.PesoDiVolume
        Case Tipologia.Tensioni : Return Dimensione.Pressione
        Case Tipologia.Superfici : Return Dimensione.Superficie
        Case Tipologia.Volumi : Return Dimensione.Volume
        Case Tipologia.AreeFerri : Return Dimensione.Superficie
        Case Tipologia.DatiSezioni : Return Dimensione.Lunghezza
        Case Tipologia.AreaNumeroNoDimensione : Return Dimensione.Nessuna
        Case Tipologia.Angolo : Return Dimensione.AngoloPiano
        ' Nessuna has no dimension and lands here. So does any integer cast to Tipologia that is
        ' not a member.
        Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
      End Select
    End Get
  End Property

  ''' <summary>Unità di misura delle lunghezze.</summary>
  Private m_um_lunghezze As UnitaLunghezza
  ''' <summary>Unità di misura delle forze.</summary>
  Private m_um_forze As UnitaForza
  ''' <summary>Unità di misura delle coppie e dei momenti.</summary>
  Private m_um_coppie_e_momenti As UnitaCoppia
  ''' <summary>Unità di misura dei carichi lineari.</summary>
  Private m_um_carichi_lineari As UnitaCaricoLineare
  ''' <summary>Unità di misura dei carichi di superficie.</summary>
  Private m_um_carichi_di_superficie As UnitaPressione
  ''' <summary>Unità di misura dei pesi di volume.</summary>
  Private m_um_pesi_di_volume As UnitaPesoDiVolume
  ''' <summary>Unità di misura dei coefficienti di Winkler.</summary>
  Private m_um_coefficienti_di_winkler As UnitaPesoDiVolume
  ''' <summary>Unità di misura delle tensioni.</summary>
  Private m_um_tensioni As UnitaPressione
  ''' <summary>Unità di misura delle superfici.</summary>
  Private m_um_superfici As UnitaSuperficie
  ''' <summary>Unità di misura dei volumi.</summary>
  Private m_um_volumi As UnitaVolume
  ''' <summary>Unità di misura delle aree di armatura.</summary>
  Private m_um_aree_ferri As UnitaSuperficie
  ''' <summary>Unità di misura delle dimensioni delle sezioni.</summary>
  Private m_um_dati_sezioni As UnitaLunghezza

  ''' <summary>Crea nuove convenzioni per le unità di misura.</summary>
  ''' <remarks>Le unità di misura predefinite sono la sua unità fondamentale.</remarks>
  Public Sub New()
    ' Each field starts at the base unit of its kind, so ValoreBase and ValoreUnita convert
    ' between a unit and itself until the indexer changes a field. Paired tipologie also start
    ' equal; for example, Tensioni and CarichiDiSuperficie both start at BasePressione.
    m_um_lunghezze = BaseLunghezza()
    m_um_forze = BaseForza()
    m_um_coppie_e_momenti = BaseCoppia()
    m_um_carichi_lineari = BaseCaricoLineare()
    m_um_carichi_di_superficie = BasePressione()
    m_um_pesi_di_volume = BasePesoDiVolume()
    m_um_coefficienti_di_winkler = BasePesoDiVolume()
    m_um_tensioni = BasePressione()
    m_um_superfici = BaseSuperficie()
    m_um_volumi = BaseVolume()
    m_um_aree_ferri = BaseSuperficie()
    m_um_dati_sezioni = BaseLunghezza()
  End Sub

  ''' <summary>Crea nuove convenzioni per le unità di misura.</summary>
  Public Sub New( _
    um_lunghezze As UnitaLunghezza, um_forze As UnitaForza, _
    um_coppie_e_momenti As UnitaCoppia, um_carichi_lineari As UnitaCaricoLineare, _
    um_carichi_di_superficie As UnitaPressione, um_pesi_di_volume As UnitaPesoDiVolume, _
    um_coefficienti_di_winkler As UnitaPesoDiVolume, um_tensioni As UnitaPressione, _
    um_superfici As UnitaSuperficie, um_volumi As UnitaVolume, _
    um_aree_ferri As UnitaSuperficie, um_dati_sezioni As UnitaLunghezza)

    ' Arguments are stored as given. Only the indexer setter checks a value against its enum, so
    ' an undefined unit passed here is kept until a conversion or formatting call uses it.
    m_um_lunghezze = um_lunghezze
    m_um_forze = um_forze
    m_um_coppie_e_momenti = um_coppie_e_momenti
    m_um_carichi_lineari = um_carichi_lineari
    m_um_carichi_di_superficie = um_carichi_di_superficie
    m_um_pesi_di_volume = um_pesi_di_volume
    m_um_coefficienti_di_winkler = um_coefficienti_di_winkler
    m_um_tensioni = um_tensioni
    m_um_superfici = um_superfici
    m_um_volumi = um_volumi
    m_um_aree_ferri = um_aree_ferri
    m_um_dati_sezioni = um_dati_sezioni

  End Sub

  ''' <summary>Convenzioni predefinite.</summary>
  Public Shared ReadOnly Property Predefinito As UMisConvenzioni
    Get
      ' Each read builds a new instance. A caller that changes units through the indexer therefore
      ' never alters what the next caller gets.
      Return New UMisConvenzioni
    End Get
  End Property

  Public ReadOnly Property UMLunghezze() As UnitaLunghezza
    Get
      Return m_um_lunghezze
    End Get
  End Property

  Public ReadOnly Property UMForze() As UnitaForza
    Get
      Return m_um_forze
    End Get
  End Property

  Public ReadOnly Property UMCoppieEMomenti() As UnitaCoppia
    Get
      Return m_um_coppie_e_momenti
    End Get
  End Property

  Public ReadOnly Property UMCarichiLineari() As UnitaCaricoLineare
    Get
      Return m_um_carichi_lineari
    End Get
  End Property

  Public ReadOnly Property UMCarichiDiSuperficie() As UnitaPressione
    Get
      Return m_um_carichi_di_superficie
    End Get
  End Property

  Public ReadOnly Property UMPesiDiVolume() As UnitaPesoDiVolume
    Get
      Return m_um_pesi_di_volume
    End Get
  End Property

  Public ReadOnly Property UMCoefficientiDiWinkler() As UnitaPesoDiVolume
    Get
      Return m_um_coefficienti_di_winkler
    End Get
  End Property

  Public ReadOnly Property UMTensioni() As UnitaPressione
    Get
      Return m_um_tensioni
    End Get
  End Property

  Public ReadOnly Property UMSuperfici() As UnitaSuperficie
    Get
      Return m_um_superfici
    End Get
  End Property

  Public ReadOnly Property UMVolumi() As UnitaVolume
    Get
      Return m_um_volumi
    End Get
  End Property

  Public ReadOnly Property UMAreeFerri() As UnitaSuperficie
    Get
      Return m_um_aree_ferri
    End Get
  End Property

  Public ReadOnly Property UMDatiSezioni() As UnitaLunghezza
    Get
      Return m_um_dati_sezioni
    End Get
  End Property

  ''' <summary>Ottiene o imposta l'unita di misura di una tipologia.</summary>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <returns>L'indice dell'unità di misura del tipo specificato.</returns>
  Default Public Property IndiceTipologia(tip As Tipologia) As Integer
    Get
      ' The integer only has meaning together with the tipologia. The same number read for
      ' Lunghezze and for Forze names units of two different enums. Because this is the Default
      ' property, it is also reached as conv(tip).
      Select Case tip
        Case Tipologia.Lunghezze : Return CInt(m_um_lunghezze)
        Case Tipologia.Forze : Return CInt(m_um_forze)
        Case Tipologia.CoppieEMomenti : Return CInt(m_um_coppie_e_momenti)
        Case Tipologia.CarichiLineari : Return CInt(m_um_carichi_lineari)
        Case Tipologia.CarichiDiSuperficie : Return CInt(m_um_carichi_di_superficie)
        Case Tipologia.PesiDiVolume : Return CInt(m_um_pesi_di_volume)
        Case Tipologia.CoefficientiDiWinkler : Return CInt(m_um_coefficienti_di_winkler)
        Case Tipologia.Tensioni : Return CInt(m_um_tensioni)
        Case Tipologia.Superfici : Return CInt(m_um_superfici)
        Case Tipologia.Volumi : Return CInt(m_um_volumi)
        Case Tipologia.AreeFerri : Return CInt(m_um_aree_ferri)
        Case Tipologia.DatiSezioni : Return CInt(m_um_dati_sezioni)
        Case Tipologia.AreaNumeroNoDimensione : Return 0
        Case Tipologia.Angolo : Return CInt(BaseAngoloPiano())
        Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
      End Select
    End Get
    Set(value As Integer)
      ' Each branch checks the integer against the enum type of the field it writes. The same
      ' integer may therefore be accepted for one tipologia and rejected for another. On rejection
      ' the field keeps its previous unit.
      Select Case tip
        Case Tipologia.Lunghezze
          If [Enum].IsDefined(GetType(UnitaLunghezza), value) Then
            m_um_lunghezze = CType(value, UnitaLunghezza)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.Forze
          If [Enum].IsDefined(GetType(UnitaForza), value) Then
            m_um_forze = CType(value, UnitaForza)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.CoppieEMomenti
          If [Enum].IsDefined(GetType(UnitaCoppia), value) Then
            m_um_coppie_e_momenti = CType(value, UnitaCoppia)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.CarichiLineari
          If [Enum].IsDefined(GetType(UnitaCaricoLineare), value) Then
            m_um_carichi_lineari = CType(value, UnitaCaricoLineare)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.CarichiDiSuperficie
          If [Enum].IsDefined(GetType(UnitaPressione), value) Then
            m_um_carichi_di_superficie = CType(value, UnitaPressione)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.PesiDiVolume
          If [Enum].IsDefined(GetType(UnitaPesoDiVolume), value) Then
            m_um_pesi_di_volume = CType(value, UnitaPesoDiVolume)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.CoefficientiDiWinkler
          If [Enum].IsDefined(GetType(UnitaPesoDiVolume), value) Then
            m_um_coefficienti_di_winkler = CType(value, UnitaPesoDiVolume)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.Tensioni
          If [Enum].IsDefined(GetType(UnitaPressione), value) Then
            m_um_tensioni = CType(value, UnitaPressione)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.Superfici
          If [Enum].IsDefined(GetType(UnitaSuperficie), value) Then
            m_um_superfici = CType(value, UnitaSuperficie)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.Volumi
          If [Enum].IsDefined(GetType(UnitaVolume), value) Then
            m_um_volumi = CType(value, UnitaVolume)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.AreeFerri
          If [Enum].IsDefined(GetType(UnitaSuperficie), value) Then
            m_um_aree_ferri = CType(value, UnitaSuperficie)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        Case Tipologia.DatiSezioni
          If [Enum].IsDefined(GetType(UnitaLunghezza), value) Then
            m_um_dati_sezioni = CType(value, UnitaLunghezza)
          Else
            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
          End If
        ' Nessuna and undefined tipologie throw here whatever the value is, and no field changes.
        Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
      End Select
    End Set
  End Property

  ''' <summary>Ottiene il valore della misura a cui è associata un'unità di misura assumendo come unità di base quella delle convenzioni.</summary>
  ''' <param name="misura">Misura a cui è associato un tipo di unità.</param>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <returns>Il valore della misura associata all'unità di misura di base.</returns>
  Public Function ValoreBase(misura As Double, tip As Tipologia) As Double
    ' Converts from the unit held for the tipologia to the base unit. ValoreUnita passes the same
    ' two units in the opposite order. Paired tipologie call the same conversion but each with its
    ' own field. For example, a Tensioni value and a CarichiDiSuperficie value can convert with
    ' different factors.
    Select Case tip
      Case Tipologia.Lunghezze : Return ConvertiLunghezza(misura, m_um_lunghezze, BaseLunghezza)
      Case Tipologia.Forze : Return ConvertiForza(misura, m_um_forze, BaseForza)
      Case Tipologia.CoppieEMomenti : Return ConvertiCoppia(misura, m_um_coppie_e_momenti, BaseCoppia)
      Case Tipologia.CarichiLineari : Return ConvertiCaricoLineare(misura, m_um_carichi_lineari, BaseCaricoLineare)
      Case Tipologia.CarichiDiSuperficie : Return ConvertiPressione(misura, m_um_carichi_di_superficie, BasePressione)
      Case Tipologia.PesiDiVolume : Return ConvertiPesoDiVolume(misura, m_um_pesi_di_volume, BasePesoDiVolume)
      Case Tipologia.CoefficientiDiWinkler : Return ConvertiPesoDiVolume(misura, m_um_coefficienti_di_winkler, BasePesoDiVolume)
      Case Tipologia.Tensioni : Return ConvertiPressione(misura, m_um_tensioni, BasePressione)
      Case Tipologia.Superfici : Return ConvertiSuperficie(misura, m_um_superfici, BaseSuperficie)
      Case Tipologia.Volumi : Return ConvertiVolume(misura, m_um_volumi, BaseVolume)
      Case Tipologia.AreeFerri : Return ConvertiSuperficie(misura, m_um_aree_ferri, BaseSuperficie)
      Case Tipologia.DatiSezioni : Return ConvertiLunghezza(misura, m_um_dati_sezioni, BaseLunghezza)
      Case Tipologia.AreaNumeroNoDimensione, Tipologia.Angolo : Return misura
      Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
    End Select
  End Function

  ''' <summary>Ottiene il valore delle unità di base in un'unità di misura.</summary>
  ''' <param name="misura">Misura espressa nelle unità di base delle convenzioni.</param>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <returns>Il valore della misura specificata nell'unità di misura associata.</returns>
  Public Function ValoreUnita(misura As Double, tip As Tipologia) As Double
    ' The inverse direction of ValoreBase: the value is taken in base units and returned in the
    ' unit held for the tipologia.
    Select Case tip
      Case Tipologia.Lunghezze : Return ConvertiLunghezza(misura, BaseLunghezza, m_um_lunghezze)
      Case Tipologia.Forze : Return ConvertiForza(misura, BaseForza, m_um_forze)
      Case Tipologia.CoppieEMomenti : Return ConvertiCoppia(misura, BaseCoppia, m_um_coppie_e_momenti)
      Case Tipologia.CarichiLineari : Return ConvertiCaricoLineare(misura, BaseCaricoLineare, m_um_carichi_lineari)
      Case Tipologia.CarichiDiSuperficie : Return ConvertiPressione(misura, BasePressione, m_um_carichi_di_superficie)
      Case Tipologia.PesiDiVolume : Return ConvertiPesoDiVolume(misura, BasePesoDiVolume, m_um_pesi_di_volume)
      Case Tipologia.CoefficientiDiWinkler : Return ConvertiPesoDiVolume(misura, BasePesoDiVolume, m_um_coefficienti_di_winkler)
      Case Tipologia.Tensioni : Return ConvertiPressione(misura, BasePressione, m_um_tensioni)
      Case Tipologia.Superfici : Return ConvertiSuperficie(misura, BaseSuperficie, m_um_superfici)
      Case Tipologia.Volumi : Return ConvertiVolume(misura, BaseVolume, m_um_volumi)
      Case Tipologia.AreeFerri : Return ConvertiSuperficie(misura, BaseSuperficie, m_um_aree_ferri)
      Case Tipologia.DatiSezioni : Return ConvertiLunghezza(misura, BaseLunghezza, m_um_dati_sezioni)
      Case Tipologia.AreaNumeroNoDimensione, Tipologia.Angolo : Return misura
      Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
    End Select
  End Function

  ''' <summary>Ottiene il simbolo di un'unità di misura.</summary>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <returns>Il simbolo della misura specificato.</returns>
  Public Function Simbolo(tip As Tipologia) As String
    Select Case tip
      Case Tipologia.Lunghezze : Return SimboloLunghezza(m_um_lunghezze)
      Case Tipologia.Forze : Return SimboloForza(m_um_forze)
      Case Tipologia.CoppieEMomenti : Return SimboloCoppia(m_um_coppie_e_momenti)
      Case Tipologia.CarichiLineari : Return SimboloCaricoLineare(m_um_carichi_lineari)
      Case Tipologia.CarichiDiSuperficie : Return SimboloPressione(m_um_carichi_di_superficie)
      Case Tipologia.PesiDiVolume : Return SimboloPesoDiVolume(m_um_pesi_di_volume)
      Case Tipologia.CoefficientiDiWinkler : Return SimboloPesoDiVolume(m_um_coefficienti_di_winkler)
      Case Tipologia.Tensioni : Return SimboloPressione(m_um_tensioni)
      Case Tipologia.Superfici : Return SimboloSuperficie(m_um_superfici)
      Case Tipologia.Volumi : Return SimboloVolume(m_um_volumi)
      Case Tipologia.AreeFerri : Return SimboloSuperficie(m_um_aree_ferri)
      Case Tipologia.DatiSezioni : Return SimboloLunghezza(m_um_dati_sezioni)
      Case Tipologia.AreaNumeroNoDimensione : Return String.Empty
      Case Tipologia.Angolo : Return SimboloAngoloPiano(BaseAngoloPiano())
      Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
    End Select
  End Function

  ''' <summary>Formatta il simbolo di un'unità di misura.</summary>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <param name="ft">Formattatore personalizzato.</param>
  Public Sub Simbolo(tip As Tipologia, ft As IFormattaTestoMisura)
    ' Same mapping as the function overload above, but the symbol is written to ft instead of
    ' returned.
    Select Case tip
      Case Tipologia.Lunghezze : SimboloLunghezza(m_um_lunghezze, ft)
      Case Tipologia.Forze : SimboloForza(m_um_forze, ft)
      Case Tipologia.CoppieEMomenti : SimboloCoppia(m_um_coppie_e_momenti, ft)
      Case Tipologia.CarichiLineari : SimboloCaricoLineare(m_um_carichi_lineari, ft)
      Case Tipologia.CarichiDiSuperficie : SimboloPressione(m_um_carichi_di_superficie, ft)
      Case Tipologia.PesiDiVolume : SimboloPesoDiVolume(m_um_pesi_di_volume, ft)
      Case Tipologia.CoefficientiDiWinkler : SimboloPesoDiVolume(m_um_coefficienti_di_winkler, ft)
      Case Tipologia.Tensioni : SimboloPressione(m_um_tensioni, ft)
      Case Tipologia.Superfici : SimboloSuperficie(m_um_superfici, ft)
      Case Tipologia.Volumi : SimboloVolume(m_um_volumi, ft)
      Case Tipologia.AreeFerri : SimboloSuperficie(m_um_aree_ferri, ft)
      Case Tipologia.DatiSezioni : SimboloLunghezza(m_um_dati_sezioni, ft)
      Case Tipologia.AreaNumeroNoDimensione : ft.TestoSemplice("")
      Case Tipologia.Angolo : SimboloAngoloPiano(BaseAngoloPiano(), ft)
      Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
    End Select
  End Sub

  ''' <summary>Ottiene il simbolo di un'unità di misura.</summary>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <param name="opz">Opzioni.</param>
  ''' <returns>Il testo della misura specificato.</returns>
  Public Function TestoSimbolo(tip As Tipologia, opz As OpzTestoSimbolo) As String
    ' The index from IndiceTipologia is read against the unit list of the dimension from
    ' DimensioneTipologia. For every tipologia, the dimension returned there must therefore match
    ' the enum type of its field, or the number or symbol is formatted with an unrelated unit.
    ' Both calls throw for Nessuna or an undefined tipologia before any text is built.
    Dim dim_tip As Dimensione = DimensioneTipologia(tip)
    Dim ind_tip As Integer = IndiceTipologia(tip)
    ' All six Testo methods pass the same fixed arguments after the dimension. Only the tipologia,
    ' the value and the options vary the result.
    Return TestoSimboloDaIndice(dim_tip, TipoDimensione.Diretta, 1, ind_tip, opz)
  End Function

  ''' <summary>Formatta il simbolo di un'unità di misura.</summary>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <param name="opz">Opzioni.</param>
  ''' <param name="ft">Formattatore personalizzato.</param>
  Public Sub TestoSimbolo(tip As Tipologia, opz As OpzTestoSimbolo, ft As IFormattaTestoMisura)
    Dim dim_tip As Dimensione = DimensioneTipologia(tip)
    Dim ind_tip As Integer = IndiceTipologia(tip)
    TestoSimboloDaIndice(dim_tip, TipoDimensione.Diretta, 1, ind_tip, opz, ft)
  End Sub

  ''' <summary>Formatta un numero nelle unità della tipologia specificata.</summary>
  ''' <param name="val">Valore della misura.</param>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <param name="opz">Opzioni.</param>
  ''' <returns>Il numero formattato secondo l'unità della tipologia.</returns>
  Public Function TestoNumero(val As Double, tip As Tipologia, opz As OpzTestoNumero) As String
    Dim dim_tip As Dimensione = DimensioneTipologia(tip)
    Dim ind_tip As Integer = IndiceTipologia(tip)
    Return TestoNumeroDaIndice(val, dim_tip, TipoDimensione.Diretta, 1, ind_tip, opz)
  End Function

  ''' <summary>Formatta un numero nelle unità della tipologia specificata.</summary>
  ''' <param name="val">Valore della misura.</param>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <param name="opz">Opzioni.</param>
  ''' <param name="ft">Formattatore personalizzato.</param>
  Public Sub TestoNumero(val As Double, tip As Tipologia, opz As OpzTestoNumero, ft As IFormattaTestoMisura)
    Dim dim_tip As Dimensione = DimensioneTipologia(tip)
    Dim ind_tip As Integer = IndiceTipologia(tip)
    TestoNumeroDaIndice(val, dim_tip, TipoDimensione.Diretta, 1, ind_tip, opz, ft)
  End Sub

  ''' <summary>Formatta una misura nelle unità della tipologia specificata.</summary>
  ''' <param name="val">Valore della misura.</param>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <param name="opz">Opzioni.</param>
  ''' <returns>La misura formattata secondo l'unità della tipologia.</returns>
  Public Function TestoMisura(val As Double, tip As Tipologia, opz As OpzTesto) As String
    Dim dim_tip As Dimensione = DimensioneTipologia(tip)
    Dim ind_tip As Integer = IndiceTipologia(tip)
    Return TestoMisuraDaIndice(val, dim_tip, TipoDimensione.Diretta, 1, ind_tip, opz)
  End Function

  ''' <summary>Formatta una misura nelle unità della tipologia specificata.</summary>
  ''' <param name="val">Valore della misura.</param>
  ''' <param name="tip">Tipologia delle misure.</param>
  ''' <param name="opz">Opzioni.</param>
  ''' <param name="ft">Formattatore personalizzato.</param>
  Public Sub TestoMisura(val As Double, tip As Tipologia, opz As OpzTesto, ft As IFormattaTestoMisura)
    Dim dim_tip As Dimensione = DimensioneTipologia(tip)
    Dim ind_tip As Integer = IndiceTipologia(tip)
    TestoMisuraDaIndice(val, dim_tip, TipoDimensione.Diretta, 1, ind_tip, opz, ft)
  End Sub

#Region " ICloneable "

  ''' <summary>Crea una copia delle convenzioni per le unità di misura.</summary>
  ''' <returns>Una copia delle convenzioni corrente.</returns>
  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    ' Explicit ICloneable member. It delegates to the typed Clone, so both paths return the same
    ' kind of copy.
    Return Clone()
  End Function

  ''' <summary>Crea una copia delle convenzioni per le unità di misura.</summary>
  ''' <returns>Una copia delle convenzioni corrente.</returns>
  Public Function Clone() As UMisConvenzioni
    ' MemberwiseClone gives an independent copy because every field is an enum value, as the
    ' Enum.IsDefined checks in the indexer require. Setting a unit on the copy through the indexer
    ' does not touch the original.
    Return DirectCast(MemberwiseClone(), UMisConvenzioni)
  End Function

  ''' <summary>Verifica che un object sia uguale a quello corrente.</summary>
  ''' <param name="obj">Object da verificare.</param>
  ''' <returns>True se object è uguale al corrente, False altrimenti.</returns>
  Public Overrides Function Equals(obj As Object) As Boolean
    ' The class is NotInheritable, so the TypeOf test accepts only this exact type. Two instances
    ' are equal when all twelve units match. The order of the checks only decides which difference
    ' is found first. A new field must be added here, in both constructors and in every Select of
    ' the indexer and the conversion and symbol methods, or it will be ignored by equality and
    ' unreachable by tipologia.
    If obj Is Nothing Then Return False
    If Not (TypeOf obj Is UMisConvenzioni) Then Return False
    Dim that As UMisConvenzioni = DirectCast(obj, UMisConvenzioni)
    If Not (Me.m_um_lunghezze = that.m_um_lunghezze) Then Return False
    If Not (Me.m_um_forze = that.m_um_forze) Then Return False
    If Not (Me.m_um_coppie_e_momenti = that.m_um_coppie_e_momenti) Then Return False
    If Not (Me.m_um_carichi_lineari = that.m_um_carichi_lineari) Then Return False
    If Not (Me.m_um_carichi_di_superficie = that.m_um_carichi_di_superficie) Then Return False
    If Not (Me.m_um_pesi_di_volume = that.m_um_pesi_di_volume) Then Return False
    If Not (Me.m_um_coefficienti_di_winkler = that.m_um_coefficienti_di_winkler) Then Return False
    If Not (Me.m_um_tensioni = that.m_um_tensioni) Then Return False
    If Not (Me.m_um_superfici = that.m_um_superfici) Then Return False
    If Not (Me.m_um_volumi = that.m_um_volumi) Then Return False
    If Not (Me.m_um_aree_ferri = that.m_um_aree_ferri) Then Return False
    If Not (Me.m_um_dati_sezioni = that.m_um_dati_sezioni) Then Return False
    Return True
  End Function

#End Region

End Class
