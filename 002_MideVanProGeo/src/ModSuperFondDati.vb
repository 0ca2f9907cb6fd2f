' Holds every input of the shallow-foundation bearing-capacity module: the calculation method, the
' seismic-factor mode, the partial safety factors of four standards (DM88, EC7, NTC08, NTC18), and
' the soil, foundation and load data, each kept in its own sub-object. Public properties and
' preset methods write into these sub-objects. Each of them then calls SegnalaModifica followed by
' ControllaDatoInserito, so the base class learns of the change and re-checks the data.
' EseguiControllo reports out-of-range values through an IErrAscoltatoreEsteso.
' ConvertiDerivataInXml and ConvertiDerivataDaXml write and read the same fixed sequence of child
' elements, which must stay in step. Clone and Equals cover the same seven sub-objects plus the
' two enum fields.
Imports tr = MideVan.Risorse.Traduttore

Imports MideVan.Geotecnica

Imports MideVan.Normativa.NorDM16gen96
Imports MideVan.Normativa.NorEC7p1
Imports MideVan.Normativa.NorNTC14gen08
Imports MideVan.Normativa.NorNTC17gen18

''' <summary>
''' Classe che gestisce i dati del modulo delle fondazioni superficiali
''' </summary>
<Serializable()> _
Public NotInheritable Class ModSuperFondDati
  Inherits ModDati

  ' Oggetti dati interni
  Private m_met As ModSuperFond.ModMetodo = ModSuperFond.ModMetodo.Teorico 'versione 1.0 - Metodo
  ''' <summary>
  ''' Default is Tabelle_Versione1995, and ConvertiDerivataDaXml resets the field to this same value
  ''' before scanning attributes, so a file without the msi attribute gets it too.
  ''' </summary>
  Private m_msi As Geo.MCalFondSupFattoriSisma = Geo.MCalFondSupFattoriSisma.Tabelle_Versione1995 'versione 1.0 - Modalità calcolo effetto sisma
  ''' <summary>
  ''' The four standard holders are created with the instance, so the public properties can
  ''' dereference them at once; only the Friend setters can replace them with another object.
  ''' </summary>
  Private m_nor_DM88 As New ModSuperFond.DatiDM88 'versione 1.0 - norma DM88
  Private m_nor_EC7p1 As New ModSuperFond.DatiEC7p1 'versione 1.0 - norma EC7p1
  ''' <summary>
  ''' Version 2.0 of the XML layout added this holder, so ConvertiDerivataDaXml reads it only when
  ''' the versione attribute is at least 2.0.
  ''' </summary>
  Private m_nor_NTC08 As New ModSuperFond.DatiNTC08 'versione 2.0 - norma NTC08
  ''' <summary>
  ''' Version 3.0 of the XML layout added this holder, so ConvertiDerivataDaXml reads it only when
  ''' versione is 3.0.
  ''' </summary>
  Private m_nor_NTC18 As New ModSuperFond.DatiNTC18 'versione 3.0 - norma NTC18
  ''' <summary>
  ''' Soil data; EseguiControllo checks its ground level z0 against the foundation's Z0Sot, so the
  ''' two objects are validated together.
  ''' </summary>
  Private m_tef As New ModSuperFond.ModTerrenoFond 'versione 1.0 - Dati del terreno
  Private m_fon As New ModSuperFond.ModFondazione 'versione 1.0 - Dati della fondazione
  ''' <summary>
  ''' Load triplets; SolElimina refuses to remove the last one, so through that path at least one
  ''' triplet stays.
  ''' </summary>
  Private m_sol As New ModSuperFond.ModSollecitazioni 'versione 1.0 - Sollecitazioni agenti

  ''' <summary>
  ''' Friend constructor: only code in this assembly can create instances, and all state comes from
  ''' the field initialisers above.
  ''' </summary>
  Friend Sub New()
  End Sub

  ' Oggetti dati
  'Versione 1.0 - tutti i dati
#Region " Dati versione 1.0 "

  ''' <summary>
  ''' Friend whole-object accessors swap sub-objects directly, without SegnalaModifica or
  ''' ControllaDatoInserito, unlike the public per-value properties below.
  ''' </summary>
  Friend Property DatiDM88() As ModSuperFond.DatiDM88
    Get
      Return m_nor_DM88
    End Get
    Set(ByVal nv As ModSuperFond.DatiDM88)
      ' Assigning Nothing here would make every NormaDM88 property, EseguiControllo and Clone fail
      ' on dereference.
      m_nor_DM88 = nv
    End Set
  End Property

  Friend Property DatiEC7() As ModSuperFond.DatiEC7p1
    Get
      Return m_nor_EC7p1
    End Get
    Set(ByVal nv As ModSuperFond.DatiEC7p1)
      m_nor_EC7p1 = nv
    End Set
  End Property

  'Versione 2.0
#Region " Dati versione 2.0 "
  ''' <summary>
  ''' Same direct, unnotified access as DatiDM88, for the NTC08 holder.
  ''' </summary>
  Friend Property DatiNTC08() As ModSuperFond.DatiNTC08
    Get
      Return m_nor_NTC08
    End Get
    Set(ByVal nv As ModSuperFond.DatiNTC08)
      m_nor_NTC08 = nv
    End Set
  End Property

#End Region

  'Versione 3.0
#Region "Dati versione 3.0"
  ''' <summary>
  ''' Same direct, unnotified access as DatiDM88, for the NTC18 holder.
  ''' </summary>
  Friend Property DatiNTC18() As ModSuperFond.DatiNTC18
    Get
      Return m_nor_NTC18
    End Get
    Set(ByVal nv As ModSuperFond.DatiNTC18)
      m_nor_NTC18 = nv
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Replacing the soil object here also changes what StrCopiaDatiCtl writes into and what
  ''' PoliCircFond reads for the ground slope.
  ''' </summary>
  Friend Property Terreno() As ModSuperFond.ModTerrenoFond
    Get
      Return m_tef
    End Get
    Set(ByVal nv As ModSuperFond.ModTerrenoFond)
      m_tef = nv
    End Set
  End Property

  ''' <summary>
  ''' The foundation object supplies the geometry (XMinFon, XMaxFon, BaseSot, Z0) used by
  ''' PoliCircFond and by the load-position check.
  ''' </summary>
  Friend Property Fondazione() As ModSuperFond.ModFondazione
    Get
      Return m_fon
    End Get
    Set(ByVal nv As ModSuperFond.ModFondazione)
      m_fon = nv
    End Set
  End Property

  ''' <summary>
  ''' Replacing the load object changes which triplets EseguiControllo loops over and what
  ''' SolAggiungi and SolElimina act on.
  ''' </summary>
  Friend Property Sollecitazioni() As ModSuperFond.ModSollecitazioni
    Get
      Return m_sol
    End Get
    Set(ByVal nv As ModSuperFond.ModSollecitazioni)
      m_sol = nv
    End Set
  End Property


#End Region

  ' Property di versione 1.0
#Region " Property di versione 1.0 "

  ''' <summary>
  ''' Metodo per il calcolo della capacità portante
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property Metodo() As ModSuperFond.ModMetodo
    Get
      Return m_met
    End Get
    Set(ByVal Value As ModSuperFond.ModMetodo)
      ' Comparing before writing means that re-assigning the current value neither marks the data
      ' modified nor triggers a new check.
      If m_met <> Value Then
        m_met = Value
        ' Each public setter and preset method in this class makes these two calls in this order:
        ' first flag the change, then re-run the data check.
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Modalità di calcolo dei fattori per fondazioni su suolo rigido in regime sisimico
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MetodoSisma() As Geo.MCalFondSupFattoriSisma
    Get
      Return m_msi
    End Get
    Set(ByVal Value As Geo.MCalFondSupFattoriSisma)
      ' Same change-only guard as Metodo; the value is written to XML as an integer attribute
      ' named msi.
      If m_msi <> Value Then
        m_msi = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaDM88FsQlim() As Double
    Get
      ' The property name differs from the field it wraps (FsQAmm); EseguiControllo accepts values
      ' from 1.0 to 10.0 inclusive.
      Return m_nor_DM88.FsQAmm
    End Get
    Set(ByVal Value As Double)
      If m_nor_DM88.FsQAmm <> Value Then
        m_nor_DM88.FsQAmm = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' EseguiControllo requires 1.0 to 10.0 here as well, for example 0.9 or 12 raise a critical
  ''' error.
  ''' </summary>
  Public Property NormaDM88FsSlit() As Double
    Get
      Return m_nor_DM88.FsSlit
    End Get
    Set(ByVal Value As Double)
      If m_nor_DM88.FsSlit <> Value Then
        m_nor_DM88.FsSlit = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Only a lower bound is checked: any value of zero or more passes, for example 0.0 passes and
  ''' -0.01 is reported.
  ''' </summary>
  Public Property NormaDM88SismaKh() As Double
    Get
      Return m_nor_DM88.SismaKh
    End Get
    Set(ByVal Value As Double)
      If m_nor_DM88.SismaKh <> Value Then
        m_nor_DM88.SismaKh = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property


  ''' <summary>
  ''' Each of the seven EC7 partial factors below must lie within 1.0 to 10.0 to pass
  ''' EseguiControllo.
  ''' </summary>
  Public Property NormaEC7GammaAzG() As Double
    Get
      Return m_nor_EC7p1.GammaAzG
    End Get
    Set(ByVal Value As Double)
      If m_nor_EC7p1.GammaAzG <> Value Then
        m_nor_EC7p1.GammaAzG = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Stored in the EC7 holder and checked against 1.0 to 10.0 like the other EC7 factors.
  ''' </summary>
  Public Property NormaEC7GammaFi() As Double
    Get
      Return m_nor_EC7p1.GammaFi
    End Get
    Set(ByVal Value As Double)
      If m_nor_EC7p1.GammaFi <> Value Then
        m_nor_EC7p1.GammaFi = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC7GammaCoe() As Double
    Get
      Return m_nor_EC7p1.GammaCoe
    End Get
    Set(ByVal Value As Double)
      If m_nor_EC7p1.GammaCoe <> Value Then
        m_nor_EC7p1.GammaCoe = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC7GammaSu() As Double
    Get
      Return m_nor_EC7p1.GammaSu
    End Get
    Set(ByVal Value As Double)
      If m_nor_EC7p1.GammaSu <> Value Then
        m_nor_EC7p1.GammaSu = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Each factor is read and written straight through to m_nor_EC7p1, so the Friend DatiEC7
  ''' property sees the same values at once.
  ''' </summary>
  Public Property NormaEC7GammaRv() As Double
    Get
      Return m_nor_EC7p1.GammaRv
    End Get
    Set(ByVal Value As Double)
      If m_nor_EC7p1.GammaRv <> Value Then
        m_nor_EC7p1.GammaRv = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC7GammaRh() As Double
    Get
      Return m_nor_EC7p1.GammaRh
    End Get
    Set(ByVal Value As Double)
      If m_nor_EC7p1.GammaRh <> Value Then
        m_nor_EC7p1.GammaRh = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The last EC7 factor; same 1.0 to 10.0 check.
  ''' </summary>
  Public Property NormaEC7GammaRe() As Double
    Get
      Return m_nor_EC7p1.GammaRe
    End Get
    Set(ByVal Value As Double)
      If m_nor_EC7p1.GammaRe <> Value Then
        m_nor_EC7p1.GammaRe = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

#End Region

  ' Property di versione 2.0
#Region " Property di versione 2.0 "

  ''' <summary>
  ''' The text goes straight into the NTC08 holder; EseguiControllo places no check on it.
  ''' </summary>
  Public Property NormaNTC08DescrAppr() As String
    Get
      Return m_nor_NTC08.DescrAppr
    End Get
    Set(ByVal Value As String)
      ' String change test: only a differing text triggers notification.
      If m_nor_NTC08.DescrAppr <> Value Then
        m_nor_NTC08.DescrAppr = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The eight NTC08 numeric partial factors below must each lie within 1.0 to 10.0; the NTC08
  ''' preset methods overwrite them together.
  ''' </summary>
  Public Property NormaNTC08FsAzG1f() As Double
    Get
      Return m_nor_NTC08.FsAzG1f
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC08.FsAzG1f <> Value Then
        m_nor_NTC08.FsAzG1f = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaNTC08FsAzG1s() As Double
    Get
      Return m_nor_NTC08.FsAzG1s
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC08.FsAzG1s <> Value Then
        m_nor_NTC08.FsAzG1s = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Material factors for friction angle, cohesion, undrained strength and unit weight follow; each
  ''' is checked against 1.0 to 10.0.
  ''' </summary>
  Public Property NormaNTC08FsMatFi() As Double
    Get
      Return m_nor_NTC08.FsMatFi
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC08.FsMatFi <> Value Then
        m_nor_NTC08.FsMatFi = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaNTC08FsMatCoe() As Double
    Get
      Return m_nor_NTC08.FsMatCoe
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC08.FsMatCoe <> Value Then
        m_nor_NTC08.FsMatCoe = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaNTC08FsMatSu() As Double
    Get
      Return m_nor_NTC08.FsMatSu
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC08.FsMatSu <> Value Then
        m_nor_NTC08.FsMatSu = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaNTC08FsMatGt() As Double
    Get
      Return m_nor_NTC08.FsMatGt
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC08.FsMatGt <> Value Then
        m_nor_NTC08.FsMatGt = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Resistance factor for bearing capacity, checked against 1.0 to 10.0.
  ''' </summary>
  Public Property NormaNTC08FsResCPo() As Double
    Get
      Return m_nor_NTC08.FsResCPo
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC08.FsResCPo <> Value Then
        m_nor_NTC08.FsResCPo = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaNTC08FsResSco() As Double
    Get
      Return m_nor_NTC08.FsResSco
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC08.FsResSco <> Value Then
        m_nor_NTC08.FsResSco = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property


  ''' <summary>
  ''' Must be zero or more; the NTC08 seismic preset methods also set this holder.
  ''' </summary>
  Public Property NormaNTC08SismaKh() As Double
    Get
      Return m_nor_NTC08.SismaKh
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC08.SismaKh <> Value Then
        m_nor_NTC08.SismaKh = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property
#End Region

  ' Property di versione 3.0
#Region " Property di versione 3.0 "

  ''' <summary>
  ''' Mirrors the NTC08 text property but writes into the NTC18 holder; it is not validated.
  ''' </summary>
  Public Property NormaNTC18DescrAppr() As String
    Get
      Return m_nor_NTC18.DescrAppr
    End Get
    Set(ByVal Value As String)
      If m_nor_NTC18.DescrAppr <> Value Then
        m_nor_NTC18.DescrAppr = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The NTC18 numeric factors below use the same 1.0 to 10.0 bounds as the NTC08 ones and are
  ''' overwritten by the NTC18 presets.
  ''' </summary>
  Public Property NormaNTC18FsAzG1f() As Double
    Get
      Return m_nor_NTC18.FsAzG1f
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC18.FsAzG1f <> Value Then
        m_nor_NTC18.FsAzG1f = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaNTC18FsAzG1s() As Double
    Get
      Return m_nor_NTC18.FsAzG1s
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC18.FsAzG1s <> Value Then
        m_nor_NTC18.FsAzG1s = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Material factor on the friction angle, checked against 1.0 to 10.0.
  ''' </summary>
  Public Property NormaNTC18FsMatFi() As Double
    Get
      Return m_nor_NTC18.FsMatFi
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC18.FsMatFi <> Value Then
        m_nor_NTC18.FsMatFi = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaNTC18FsMatCoe() As Double
    Get
      Return m_nor_NTC18.FsMatCoe
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC18.FsMatCoe <> Value Then
        m_nor_NTC18.FsMatCoe = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaNTC18FsMatSu() As Double
    Get
      Return m_nor_NTC18.FsMatSu
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC18.FsMatSu <> Value Then
        m_nor_NTC18.FsMatSu = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Unit-weight factor, checked against 1.0 to 10.0.
  ''' </summary>
  Public Property NormaNTC18FsMatGt() As Double
    Get
      Return m_nor_NTC18.FsMatGt
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC18.FsMatGt <> Value Then
        m_nor_NTC18.FsMatGt = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaNTC18FsResCPo() As Double 'coeff. parziale sulla capacità portante
    Get
      Return m_nor_NTC18.FsResCPo
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC18.FsResCPo <> Value Then
        m_nor_NTC18.FsResCPo = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaNTC18FsResSco() As Double 'coeff. parziale sullo scorrimento
    Get
      Return m_nor_NTC18.FsResSco
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC18.FsResSco <> Value Then
        m_nor_NTC18.FsResSco = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Must be zero or more, like the other two seismic coefficients.
  ''' </summary>
  Public Property NormaNTC18SismaKh() As Double
    Get
      Return m_nor_NTC18.SismaKh
    End Get
    Set(ByVal Value As Double)
      If m_nor_NTC18.SismaKh <> Value Then
        m_nor_NTC18.SismaKh = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

#End Region

  ' Property di versione 1.0
#Region " Property di versione 1.0 "

  ''' <summary>
  ''' Ground level; EseguiControllo flags it when it lies below the foundation's Z0Sot.
  ''' </summary>
  Public Property TerZ0() As Double
    Get
      Return m_tef.z0
    End Get
    Set(ByVal nv As Double)
      If m_tef.z0 <> nv Then
        m_tef.z0 = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Ground slope, which must lie between 0 and the current friction angle TerFi. Lowering TerFi
  ''' can therefore invalidate a slope that passed before; PoliCircFond also reads this value in
  ''' degrees.
  ''' </summary>
  Public Property TerInclinazione() As Double
    Get
      Return m_tef.Inclinazione
    End Get
    Set(ByVal nv As Double)
      If m_tef.Inclinazione <> nv Then
        m_tef.Inclinazione = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Friction angle in degrees, accepted from 0 to 80; it is also the upper bound for
  ''' TerInclinazione.
  ''' </summary>
  Public Property TerFi() As Double
    Get
      Return m_tef.Fi
    End Get
    Set(ByVal nv As Double)
      If m_tef.Fi <> nv Then
        m_tef.Fi = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Effective cohesion; only negative values are rejected.
  ''' </summary>
  Public Property TerCoe() As Double
    Get
      Return m_tef.Coe
    End Get
    Set(ByVal nv As Double)
      If m_tef.Coe <> nv Then
        m_tef.Coe = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Shear modulus; only negative values are rejected.
  ''' </summary>
  Public Property TerModG() As Double
    Get
      Return m_tef.ModG
    End Get
    Set(ByVal nv As Double)
      If m_tef.ModG <> nv Then
        m_tef.ModG = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Undrained shear strength; only negative values are rejected.
  ''' </summary>
  Public Property TerSu() As Double
    Get
      Return m_tef.Su
    End Get
    Set(ByVal nv As Double)
      If m_tef.Su <> nv Then
        m_tef.Su = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Dry unit weight must be greater than 0 and at most 100; it is also the lower bound for TerGt.
  ''' </summary>
  Public Property TerGd() As Double
    Get
      Return m_tef.Gd
    End Get
    Set(ByVal nv As Double)
      If m_tef.Gd <> nv Then
        m_tef.Gd = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Saturated unit weight must lie between TerGd and 100. For example, with Gd = 18, a value of 17
  ''' is reported even though it is positive.
  ''' </summary>
  Public Property TerGt() As Double
    Get
      Return m_tef.Gt
    End Get
    Set(ByVal nv As Double)
      If m_tef.Gt <> nv Then
        m_tef.Gt = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Friction ratio, accepted from 0 to 1 inclusive.
  ''' </summary>
  Public Property TerRappAttrito() As Double
    Get
      Return m_tef.RappAttrito
    End Get
    Set(ByVal nv As Double)
      If m_tef.RappAttrito <> nv Then
        m_tef.RappAttrito = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' A flag with no validation; its companion height below is checked only for being non-negative.
  ''' </summary>
  Public Property TerAttivaResLat() As Boolean
    Get
      Return m_tef.AttivaResLat
    End Get
    Set(ByVal nv As Boolean)
      If m_tef.AttivaResLat <> nv Then
        m_tef.AttivaResLat = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Checked for being zero or more whether or not TerAttivaResLat is set.
  ''' </summary>
  Public Property TerAttivaResLatHmax() As Double
    Get
      Return m_tef.AttivaResLatHmax
    End Get
    Set(ByVal nv As Double)
      If m_tef.AttivaResLatHmax <> nv Then
        m_tef.AttivaResLatHmax = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' No check is tied to this flag; the water-table values below are validated regardless of it.
  ''' </summary>
  Public Property FalAttiva() As Boolean
    Get
      Return m_tef.FaldaAttiva
    End Get
    Set(ByVal nv As Boolean)
      If m_tef.FaldaAttiva <> nv Then
        m_tef.FaldaAttiva = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Water-table level; EseguiControllo places no range on it.
  ''' </summary>
  Public Property FalZ0() As Double
    Get
      Return m_tef.FaldaQuota
    End Get
    Set(ByVal nv As Double)
      If m_tef.FaldaQuota <> nv Then
        m_tef.FaldaQuota = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Accepted only when greater than 0 and at most 0.001, and checked even when FalAttiva is False.
  ''' </summary>
  Public Property FalGw() As Double
    Get
      Return m_tef.FaldaGw
    End Get
    Set(ByVal nv As Double)
      If m_tef.FaldaGw <> nv Then
        m_tef.FaldaGw = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Flag stored in the soil object; not validated.
  ''' </summary>
  Public Property FalSottoSpinta() As Boolean
    Get
      Return m_tef.FaldaSottoSpinta
    End Get
    Set(ByVal nv As Boolean)
      If m_tef.FaldaSottoSpinta <> nv Then
        m_tef.FaldaSottoSpinta = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Horizontal placement of the foundation, stored in m_fon, which derives XMinFon and XMaxFon.
  ''' Moving it can leave SolX0 outside the range EseguiControllo accepts.
  ''' </summary>
  Public Property FonX0() As Double
    Get
      Return m_fon.X0
    End Get
    Set(ByVal nv As Double)
      If m_fon.X0 <> nv Then
        m_fon.X0 = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Foundation level; StrCopiaDatiCtl passes it when importing soil data, and PoliCircFond
  ''' measures the calculation depth from it.
  ''' </summary>
  Public Property FonZ0() As Double
    Get
      Return m_fon.Z0
    End Get
    Set(ByVal nv As Double)
      If m_fon.Z0 <> nv Then
        m_fon.Z0 = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The comparison is written the other way round, but it behaves the same as the other setters;
  ''' the range accepted is 0 to 30 degrees.
  ''' </summary>
  Public Property FonInclinazione() As Double
    Get
      Return m_fon.Inclinazione
    End Get
    Set(ByVal nv As Double)
      If nv <> m_fon.Inclinazione Then
        m_fon.Inclinazione = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Width must be greater than 0 and no larger than FonLunghezza, for example Base 3 with
  ''' Lunghezza 2 is reported.
  ''' </summary>
  Public Property FonBase() As Double
    Get
      Return m_fon.Base
    End Get
    Set(ByVal nv As Double)
      If m_fon.Base <> nv Then
        m_fon.Base = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Length must be strictly positive; it is also the upper bound for FonBase.
  ''' </summary>
  Public Property FonLunghezza() As Double
    Get
      Return m_fon.Lunghezza
    End Get
    Set(ByVal nv As Double)
      If m_fon.Lunghezza <> nv Then
        m_fon.Lunghezza = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Foundation height must be strictly positive.
  ''' </summary>
  Public Property FonAltezza() As Double
    Get
      Return m_fon.Altezza
    End Get
    Set(ByVal nv As Double)
      If m_fon.Altezza <> nv Then
        m_fon.Altezza = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Sub-base thickness may be zero but not negative.
  ''' </summary>
  Public Property FonSottofondoAltezza() As Double
    Get
      Return m_fon.SottofondoAltezza
    End Get
    Set(ByVal nv As Double)
      If m_fon.SottofondoAltezza <> nv Then
        m_fon.SottofondoAltezza = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Sub-base overhang may be zero but not negative.
  ''' </summary>
  Public Property FonSottofondoFuoriuscita() As Double
    Get
      Return m_fon.SottofondoFuoriuscita
    End Get
    Set(ByVal nv As Double)
      If m_fon.SottofondoFuoriuscita <> nv Then
        m_fon.SottofondoFuoriuscita = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Foundation unit weight must be strictly positive.
  ''' </summary>
  Public Property FonGamma() As Double
    Get
      Return m_fon.Gamma
    End Get
    Set(ByVal nv As Double)
      If m_fon.Gamma <> nv Then
        m_fon.Gamma = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Flag with no validation.
  ''' </summary>
  Public Property FonUsaPesoProprio() As Boolean
    Get
      Return m_fon.UsaPesoProprio
    End Get
    Set(ByVal nv As Boolean)
      If m_fon.UsaPesoProprio <> nv Then
        m_fon.UsaPesoProprio = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Writes the count directly into m_sol, so the SolElimina guard that keeps one triplet does not
  ''' apply on this path.
  ''' </summary>
  Public Property SolNumero() As Integer
    Get
      Return m_sol.Numero
    End Get
    Set(ByVal Value As Integer)
      If m_sol.Numero <> Value Then
        m_sol.Numero = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Load application point; EseguiControllo requires it to lie between XMinFon and XMaxFon
  ''' inclusive.
  ''' </summary>
  Public Property SolX0() As Double
    Get
      Return m_sol.x0
    End Get
    Set(ByVal nv As Double)
      If m_sol.x0 <> nv Then
        m_sol.x0 = nv
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Default property, so callers can write data(i) for a triplet name; the index is passed to
  ''' m_sol unchecked.
  ''' </summary>
  Default Public Property SolNome(ByVal i As Integer) As String
    Get
      Return m_sol.Nome(i)
    End Get
    Set(ByVal Value As String)
      If Value <> m_sol.Nome(i) Then
        m_sol.Nome(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Index-based access to the normal force of triplet i. EseguiControllo separately loops over
  ''' m_sol.Terna(i).Nor and flags any positive value.
  ''' </summary>
  Public Property SolN(ByVal i As Integer) As Double
    Get
      Return m_sol.N(i)
    End Get
    Set(ByVal Value As Double)
      If Value <> m_sol.N(i) Then
        m_sol.N(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Triplet i is read and written through m_sol with no bounds check here.
  ''' </summary>
  Public Property SolT(ByVal i As Integer) As Double
    Get
      Return m_sol.T(i)
    End Get
    Set(ByVal Value As Double)
      If Value <> m_sol.T(i) Then
        m_sol.T(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Triplet i is read and written through m_sol with no bounds check here.
  ''' </summary>
  Public Property SolM(ByVal i As Integer) As Double
    Get
      Return m_sol.M(i)
    End Get
    Set(ByVal Value As Double)
      If Value <> m_sol.M(i) Then
        m_sol.M(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Flag stored with the loads; not validated.
  ''' </summary>
  Public Property SolApplicaAllaBase() As Boolean
    Get
      Return m_sol.ApplicaAllaBase
    End Get
    Set(ByVal Value As Boolean)
      If m_sol.ApplicaAllaBase <> Value Then
        m_sol.ApplicaAllaBase = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

#End Region

  'versione 1.0
#Region " Metodi pubblici "

  ''' <summary>
  ''' Copia dei dati del terreno dal controllo utente con le stratigrafie
  ''' </summary>
  ''' <param name="cst"></param>
  ''' <remarks></remarks>
  Public Sub StrCopiaDatiCtl(ByVal cst As CtlStratigrafia)
    ' The foundation level is passed along with the control, so FonZ0 should be set before
    ' importing soil data.
    m_tef.CopiaDatiDaCtl(cst, m_fon.Z0)

    ' Invalido l'indicatore di parametri verificati
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' Preleva dati del terreni, viene usato per l'aggiornamento delle stratigrafie nel controllo utente
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function StrCopiaDatiCtl() As CtlStratigrafia
    ' Each call builds a new control and fills it from the soil object, so the caller gets a
    ' separate instance every time.
    Dim cst As New CtlStratigrafia
    m_tef.CopiaDatiInCtl(cst)
    Return cst
  End Function

  Public Sub SolAggiungi()
    ' Appends a default-constructed triplet; the caller then fills it through the indexed Sol
    ' properties.
    m_sol.Aggiungi(New SdcTernaSol())

    ' Invalido l'indicatore di parametri verificati
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  Public Sub SolElimina(ByVal i As Integer)
    ' Removal is refused while one or fewer triplets remain, and the early return skips the change
    ' notification.
    If m_sol.Numero <= 1 Then Return
    m_sol.Elimina(i)

    ' Invalido l'indicatore di parametri verificati
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

#End Region

  ' Metodi di versione 1.0
#Region " Metodi pubblici per impostare ai valori predefiniti le norme - versione 1.0 "


  Public Sub DatiDM88ImpostaTA(ByVal zn As NorDM16gen96.ZonaSismica)
    ' The seismic zone is passed to the DM88 holder, which sets its own values from it; the
    ' notification follows so the new values get checked.
    m_nor_DM88.ImpostaTA(zn)

    ' Invalido l'indicatore di parametri verificati
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

#End Region

  'Metodi per impostare i valori predefiniti della normativa NTC2008
#Region "Metodi pubblici per impostare ai valori predefiniti le norme - Normativa NTC08"
  Public Sub DatiNTC08ImpostaSluAppr1Comb1()

    ' Overwrites the NTC08 factors with the holder's preset for approach 1, combination 1;
    ' notification follows as for single-value setters.
    m_nor_NTC08.ImpostaSluAppr1Comb1()

    Me.SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  Public Sub DatiNTC08ImpostaSluAppr1Comb2()

    ' Overwrites the NTC08 factors with the holder's preset for approach 1, combination 2.
    m_nor_NTC08.ImpostaSluAppr1Comb2()

    Me.SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  Public Sub DatiNTC08ImpostaSluAppr2()

    ' Overwrites the NTC08 factors with the holder's preset for approach 2.
    m_nor_NTC08.ImpostaSluAppr2()

    Me.SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  Public Sub DatiNTC08ImpostaSluSismaAppr1Comb1(ByVal ct As NorNTC14gen08.CategoriaTopografica, _
                                         ByVal cs As NorNTC14gen08.CategoriaSottosuolo, _
                                         ByVal fo As Double, _
                                         ByVal ag As Double)
    ' The topographic category, subsoil category, fo and ag are forwarded unchanged to the NTC08
    ' holder for its seismic preset.
    m_nor_NTC08.ImpostaSluSismaAppr1Comb1(ct, cs, fo, ag)

    Me.SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  Public Sub DatiNTC08ImpostaSluSismaAppr1Comb2(ByVal ct As NorNTC14gen08.CategoriaTopografica, _
                                                ByVal cs As NorNTC14gen08.CategoriaSottosuolo, _
                                                ByVal fo As Double, _
                                                ByVal ag As Double)
    ' Same forwarding as above, for the seismic preset of approach 1, combination 2.
    m_nor_NTC08.ImpostaSluSismaAppr1Comb2(ct, cs, fo, ag)

    Me.SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  Public Sub DatiNTC08ImpostaSluSismaAppr2(ByVal ct As NorNTC14gen08.CategoriaTopografica, _
                                    ByVal cs As NorNTC14gen08.CategoriaSottosuolo, _
                                    ByVal fo As Double, _
                                    ByVal ag As Double)
    ' Same forwarding as above, for the seismic preset of approach 2.
    m_nor_NTC08.ImpostaSluSismaAppr2(ct, cs, fo, ag)

    Me.SegnalaModifica()
    ControllaDatoInserito()
  End Sub
#End Region

  'Metodi per NTC18
#Region "Metodi pubblici per impostare ai valori predefiniti le norme - Normativa NTC18"

  Public Sub DatiNTC18ImpostaSluAppr2(opsos As Boolean)
    ' The Boolean is passed straight to the NTC18 holder, which chooses its preset from it.
    m_nor_NTC18.ImpostaSluAppr2(opsos)

    Me.SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  Public Sub DatiNTC18ImpostaSluSismaAppr2(ByVal opsos As Boolean,
                                           ByVal ct As NorNTC17gen18.CategoriaTopografica,
                                           ByVal cs As NorNTC17gen18.CategoriaSottosuolo,
                                           ByVal fo As Double, ByVal ag As Double)
    ' Forwards to the holder's ImpostaSluSisma together with the Boolean, categories, fo and ag.
    m_nor_NTC18.ImpostaSluSisma(opsos, ct, cs, fo, ag)

    Me.SegnalaModifica()
    ControllaDatoInserito()
  End Sub
#End Region

  ''' <summary>
  ''' Builds the polygon of circle centres for calculation level z, using incl as the side slope in
  ''' degrees. Below the foundation level it returns a 4-vertex rectangle, at or above it an
  ''' 8-vertex outline, and for z too deep it returns Nothing.
  ''' </summary>
  Friend Function PoliCircFond(ByVal z As Double, ByVal incl As Double) As G2dPoligono
    ' Calcolo il sottofondo
    Dim xnaxsotfon As Double = 0.25 * m_fon.BaseSot()

    ' Calcolo lo spessore rimosso sottostante
    Dim spessrim As Double = m_fon.Z0 - m_fon.ZminSot()
    ' The removed depth is at least the rise of the sloping ground across the xnaxsotfon margin;
    ' for example 0.5 m at 20 degrees gives about 0.18.
    spessrim = Math.Max(spessrim, xnaxsotfon * Math.Tan(m_tef.Inclinazione * Math.PI / 180.0))
    ' It is also at least 5% of BaseSot. Trace with BaseSot 2, Z0 0, ZminSot -0.1 and flat ground:
    ' xnaxsotfon 0.5, spessrim 0.1, then +0.5, then +0.4×3 = 1.2, so spessrim ends at 1.8.
    spessrim = Math.Max(spessrim, 0.05 * m_fon.BaseSot())
    spessrim += xnaxsotfon

    ' Calcolo dislivello
    spessrim += 0.4 * (m_fon.BaseSot + 2 * xnaxsotfon)

    ' Calcolo la distanza del punto di calcolo dal piano di posa
    Dim dst As Double = z - m_fon.Z0

    ' Se la distanza è negativa e grande non ha senso il calcolo
    If z <= m_fon.Z0 - spessrim Then Return Nothing

    ' Poligono dei centri
    Dim npc As G2dPoligono
    ' In that trace a z between -1.8 and 0 lands here; z at -1.8 or below has already returned
    ' Nothing.
    If z < m_fon.Z0 Then
      ' Rectangle spanning from 0.5 beyond each foundation edge in x, and from level z down to Z0
      ' - spessrim.
      npc = New G2dPoligono(4)
      npc.Vertice(0) = New G2dPunto(m_fon.XMaxFon() + xnaxsotfon, z)
      npc.Vertice(1) = New G2dPunto(m_fon.XMinFon() - xnaxsotfon, z)
      npc.Vertice(2) = New G2dPunto(m_fon.XMinFon() - xnaxsotfon, m_fon.Z0 - spessrim)
      npc.Vertice(3) = New G2dPunto(m_fon.XMaxFon() + xnaxsotfon, m_fon.Z0 - spessrim)
      Return npc
    End If

    ' Sottocarico
    npc = New G2dPoligono(8)
    ' Octagon traced from the left foundation edge at level z, out by xnaxsotfon along slope incl
    ' (down on the left, up on the right), then down to Z0 - spessrim and back.
    npc.Vertice(0) = New G2dPunto(m_fon.XMinFon(), m_fon.Z0 + dst)
    npc.Vertice(1) = New G2dPunto(m_fon.XMinFon() - xnaxsotfon, m_fon.Z0 + dst - xnaxsotfon * Math.Tan(incl * Math.PI / 180.0))
    npc.Vertice(2) = New G2dPunto(m_fon.XMinFon() - xnaxsotfon, m_fon.Z0 - spessrim)
    npc.Vertice(3) = New G2dPunto(m_fon.XMaxFon() + xnaxsotfon, m_fon.Z0 - spessrim)
    npc.Vertice(4) = New G2dPunto(m_fon.XMaxFon() + xnaxsotfon, m_fon.Z0 + dst + xnaxsotfon * Math.Tan(incl * Math.PI / 180.0))
    npc.Vertice(5) = New G2dPunto(m_fon.XMaxFon(), m_fon.Z0 + dst)
    ' An inclined base closes the outline at the lowest foundation point. Otherwise z above Z0
    ' uses the right edge at Z0, and z equal to Z0 uses a point from G2d.PuntoMedio between the
    ' lower corners with parameter 0.75.
    If m_fon.Inclinazione > 0.0 Then
      npc.Vertice(6) = New G2dPunto(m_fon.XMaxFon(), m_fon.ZminFon())
    ElseIf dst > 0.0 Then
      npc.Vertice(6) = New G2dPunto(m_fon.XMaxFon(), m_fon.Z0)
    Else
      npc.Vertice(6) = G2d.PuntoMedio(m_fon.PuntoInferioreSinistroFon(), m_fon.PuntoInferioreDestroFon(), 0.75)
    End If
    ' Same choice for the last vertex on the left side, with parameter 0.25 when z equals Z0.
    If dst > 0.0 Then
      npc.Vertice(7) = New G2dPunto(m_fon.XMinFon(), m_fon.Z0)
    Else
      npc.Vertice(7) = G2d.PuntoMedio(m_fon.PuntoInferioreSinistroFon(), m_fon.PuntoInferioreDestroFon(), 0.25)
    End If
    Return npc
  End Function

  ''' <summary>
  ''' Restituisce il nome del nodo per la serializzazione in XML
  ''' </summary>
  ''' <param name="ns_prefix">Elemento namespace prefix</param>
  ''' <returns>Nome del nodo elemento</returns>
  ''' <remarks>Aggiunge automatiamente il prefisso all'elemento di base</remarks>
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' With no prefix the bare element name is used; for example prefix "geo" gives
    ' "geo:ModSuperFondDati".
    If String.IsNullOrEmpty(ns_prefix) Then Return "ModSuperFondDati"
    Return ns_prefix + ":" + "ModSuperFondDati"
  End Function

  'Funzione overridable
#Region " Metodi protetti "

  ''' <summary>
  ''' Esegue il controllo dei dati
  ''' </summary>
  ''' <param name="aee">Interfaccia per la generazione di errori e warnings</param>
  ''' <remarks></remarks>
  Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)

    ' Controllo sui dati
    If m_nor_DM88.FsQAmm < 1.0 Or m_nor_DM88.FsQAmm > 10.0 Then
      ' Each check is independent and none returns early, so one call reports every out-of-range
      ' value it finds.
      aee.ErroreNumeroOltreLimiti("D.M.LL.PP. 13/03/1988: fattore di sicurezza per capacità portante non valido", m_nor_DM88.FsQAmm, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_DM88.FsSlit < 1.0 Or m_nor_DM88.FsSlit > 10.0 Then
      ' Checks FsSlit against the same 1 to 10 bounds as FsQAmm.
      aee.ErroreNumeroOltreLimiti("D.M.LL.PP. 13/03/1988: fattore di sicurezza per capacità portante non valido", m_nor_DM88.FsSlit, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_DM88.SismaKh < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("D.M.LL.PP. 13/03/1988: coeff. sismico orizzontale non valido", m_nor_DM88.SismaKh, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_EC7p1.GammaAzG < 1.0 Or m_nor_EC7p1.GammaAzG > 10.0 Then
      aee.ErroreNumeroOltreLimiti("EC7: coeff. di sicurezza parziale per azioni permanenti non valido", m_nor_EC7p1.GammaAzG, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_EC7p1.GammaFi < 1.0 Or m_nor_EC7p1.GammaFi > 10.0 Then
      aee.ErroreNumeroOltreLimiti("EC7: coeff. di sicurezza parziale per angolo di resistenza al taglio non valido", m_nor_EC7p1.GammaFi, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_EC7p1.GammaCoe < 1.0 Or m_nor_EC7p1.GammaCoe > 10.0 Then
      aee.ErroreNumeroOltreLimiti("EC7: coeff. di sicurezza parziale per coesione efficace non valido", m_nor_EC7p1.GammaCoe, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_EC7p1.GammaSu < 1.0 Or m_nor_EC7p1.GammaSu > 10.0 Then
      aee.ErroreNumeroOltreLimiti("EC7: coeff. di sicurezza parziale per resistenza al taglio non drenata non valido", m_nor_EC7p1.GammaSu, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_EC7p1.GammaRv < 1.0 Or m_nor_EC7p1.GammaRv > 10.0 Then
      aee.ErroreNumeroOltreLimiti("EC7: coeff. di sicurezza parziale per capacità portante non valido", m_nor_EC7p1.GammaRv, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_EC7p1.GammaRh < 1.0 Or m_nor_EC7p1.GammaRh > 10.0 Then
      aee.ErroreNumeroOltreLimiti("EC7: coeff. di sicurezza parziale per scivolamento non valido", m_nor_EC7p1.GammaRh, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_EC7p1.GammaRe < 1.0 Or m_nor_EC7p1.GammaRe > 10.0 Then
      aee.ErroreNumeroOltreLimiti("EC7: coeff. di sicurezza parziale per resistenza passiva non valido", m_nor_EC7p1.GammaRe, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_NTC08.FsAzG1f < 1.0 Or m_nor_NTC08.FsAzG1f > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC08: coeff. di sicurezza parziale per azioni permanenti favorevoli non valido", m_nor_NTC08.FsAzG1f, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC08.FsAzG1s < 1.0 Or m_nor_NTC08.FsAzG1s > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC08: coeff. di sicurezza parziale per azioni permanenti sfavorevoli non valido", m_nor_NTC08.FsAzG1s, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC08.FsMatFi < 1.0 Or m_nor_NTC08.FsMatFi > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC08: coeff. di sicurezza parziale per angolo di resistenza al taglio non valido", m_nor_NTC08.FsMatFi, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC08.FsMatCoe < 1.0 Or m_nor_NTC08.FsMatCoe > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC08: coeff. di sicurezza parziale per coesione efficace non valido", m_nor_NTC08.FsMatCoe, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC08.FsMatSu < 1.0 Or m_nor_NTC08.FsMatSu > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC08: coeff. di sicurezza parziale per resistenza al taglio non drenata non valido", m_nor_NTC08.FsMatSu, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC08.FsMatGt < 1.0 Or m_nor_NTC08.FsMatGt > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC08: coeff. di sicurezza parziale per peso di volume non valido", m_nor_NTC08.FsMatGt, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC08.FsResCPo < 1.0 Or m_nor_NTC08.FsResCPo > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC08: coeff. di sicurezza parziale per capacità portante non valido", m_nor_NTC08.FsResCPo, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC08.FsResSco < 1.0 Or m_nor_NTC08.FsResSco > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC08: coeff. di sicurezza parziale per scorrimento non valido", m_nor_NTC08.FsResSco, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC08.SismaKh < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("NTC08: coeff. sismico orizzontale non valido", m_nor_NTC08.SismaKh, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_NTC18.FsAzG1f < 1.0 Or m_nor_NTC18.FsAzG1f > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC18: coeff. di sicurezza parziale per azioni permanenti favorevoli non valido", m_nor_NTC18.FsAzG1f, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC18.FsAzG1s < 1.0 Or m_nor_NTC18.FsAzG1s > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC18: coeff. di sicurezza parziale per azioni permanenti sfavorevoli non valido", m_nor_NTC18.FsAzG1s, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC18.FsMatFi < 1.0 Or m_nor_NTC18.FsMatFi > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC18: coeff. di sicurezza parziale per angolo di resistenza al taglio non valido", m_nor_NTC18.FsMatFi, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC18.FsMatCoe < 1.0 Or m_nor_NTC18.FsMatCoe > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC18: coeff. di sicurezza parziale per coesione efficace non valido", m_nor_NTC18.FsMatCoe, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC18.FsMatSu < 1.0 Or m_nor_NTC18.FsMatSu > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC18: coeff. di sicurezza parziale per resistenza al taglio non drenata non valido", m_nor_NTC18.FsMatSu, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC18.FsMatGt < 1.0 Or m_nor_NTC18.FsMatGt > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC18: coeff. di sicurezza parziale per peso di volume non valido", m_nor_NTC18.FsMatGt, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC18.FsResCPo < 1.0 Or m_nor_NTC18.FsResCPo > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC18: coeff. di sicurezza parziale per capacità portante non valido", m_nor_NTC18.FsResCPo, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC18.FsResSco < 1.0 Or m_nor_NTC18.FsResSco > 10.0 Then
      aee.ErroreNumeroOltreLimiti("NTC18: coeff. di sicurezza parziale per scorrimento non valido", m_nor_NTC18.FsResSco, 1.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_NTC18.SismaKh < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("NTC18: coeff. sismico orizzontale non valido", m_nor_NTC18.SismaKh, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    ' Ground level is compared against Z0Sot; the later foundation-level check tests the same pair
    ' from the other side.
    If m_tef.z0 < m_fon.Z0Sot() Then
      aee.ErroreNumeroOltreLimiteInf("Quota del piano campagna non valida.", m_tef.z0, m_fon.Z0Sot(), UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    ' The upper bound is the friction angle itself; for example, with Fi 30 a slope of 35 is
    ' reported.
    If m_tef.Inclinazione < 0.0 Or m_tef.Inclinazione > m_tef.Fi Then
      aee.ErroreNumeroOltreLimiti("Inclinazione del piano campagna non valida.", m_tef.Inclinazione, 0.0, m_tef.Fi, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Critico)
    End If

    If m_tef.Fi < 0.0 Or m_tef.Fi > 80.0 Then
      aee.ErroreNumeroOltreLimiti("Angolo di resistenza al taglio non valido.", m_tef.Fi, 0.0, 80.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Critico)
    End If

    If m_tef.Coe < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Coesione efficace non valida.", m_tef.Coe, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Critico)
    End If

    If m_tef.Su < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Resistenza al taglio non drenata non valida.", m_tef.Su, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Critico)
    End If

    If m_tef.ModG < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Modulo di taglio non valido.", m_tef.ModG, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Critico)
    End If

    If m_tef.Gd <= 0.0 Or m_tef.Gd > 100.0 Then
      aee.ErroreNumeroOltreLimiti("Peso di volume secco non valido.", m_tef.Gd, 0.0, 100.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
    End If

    ' The lower bound is the dry unit weight, so Gt and Gd are checked as a pair.
    If m_tef.Gt < m_tef.Gd Or m_tef.Gt > 100.0 Then
      aee.ErroreNumeroOltreLimiti("Peso di volume saturo non valido.", m_tef.Gt, m_tef.Gd, 100.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
    End If

    If m_tef.RappAttrito < 0.0 Or m_tef.RappAttrito > 1.0 Then
      aee.ErroreNumeroOltreLimiti("Rapporto di attrito non valido.", m_tef.RappAttrito, 0.0, 1.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_tef.AttivaResLatHmax < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Altezza spinta passiva non valida.", m_tef.AttivaResLatHmax, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    ' Valid only from just above 0 up to 0.001 inclusive.
    If m_tef.FaldaGw <= 0.0 Or m_tef.FaldaGw > 0.001 Then
      aee.ErroreNumeroOltreLimiti("Peso di volume della falda non valido.", m_tef.FaldaGw, 0.0, 0.001, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
    End If

    ' Same relation as the ground-level check, reported against the foundation level as an
    ' upper-limit error.
    If m_fon.Z0Sot() > m_tef.z0 Then
      aee.ErroreNumeroOltreLimiteSup("Quota del piano di posa non valida.", m_fon.Z0Sot(), m_tef.z0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    If m_fon.Inclinazione < 0.0 Or m_fon.Inclinazione > 30.0 Then
      aee.ErroreNumeroOltreLimiti("Inclinazione del piano di posa non valida.", m_fon.Inclinazione, 0.0, 30.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Critico)
    End If

    ' The reported range runs from 0 up to the current length.
    If m_fon.Base <= 0.0 Or m_fon.Base > m_fon.Lunghezza Then
      aee.ErroreNumeroOltreLimiti("Base fondazione non valida.", m_fon.Base, 0.0, m_fon.Lunghezza, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    If m_fon.Lunghezza <= 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Lunghezza fondazione non valida.", m_fon.Lunghezza, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    If m_fon.Altezza <= 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Altezza fondazione non valida.", m_fon.Altezza, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    If m_fon.SottofondoAltezza < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Altezza sottofondo fondazione non valida.", m_fon.SottofondoAltezza, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    If m_fon.SottofondoFuoriuscita < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Fuoriuscita sottofondo fondazione non valida.", m_fon.SottofondoFuoriuscita, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    If m_fon.Gamma <= 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Peso di volume della fondazione non valido.", m_fon.Gamma, 0.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
    End If

    Dim i As Integer
    Dim xmi As Double = m_fon.XMinFon()
    Dim xma As Double = m_fon.XMaxFon()
    ' Bounds come from the foundation's XMinFon and XMaxFon, which depend on FonX0 and the
    ' foundation geometry.
    If m_sol.x0 < xmi Or m_sol.x0 > xma Then
      aee.ErroreNumeroOltreLimiti("Coordinata di applicazione delle sollecitazioni non valida.", m_sol.x0, xmi, xma, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    ' Only Numero triplets are inspected. A positive normal force is reported, so 5 fails while 0
    ' and -5 pass, and the message numbers triplets from 1.
    For i = 0 To m_sol.Numero - 1
      If m_sol.Terna(i).Nor > 0.0 Then
        aee.ErroreNumeroOltreLimiteSup(String.Format("Sforzo normale della terna {0} non valido.", i + 1), m_sol.Terna(i).Nor, 0.0, UMisGrandezza.Forza, Err.LivelloErrore.Critico)
      End If
    Next

  End Sub

  ''' <summary>
  ''' Funzione di copia profonda
  ''' </summary>
  ''' <returns>un oggetto della classe uguale a quello di partenza</returns>
  ''' <remarks>modificando le proprietà dell'oggetto di ritorno non vengono modificate
  ''' quelle della classe chiamante e viceversa</remarks>
  Public Overrides Function Clone() As ModDati
    ' MemberwiseClone copies the enum fields by value; any reference fields held by ModDati stay
    ' shared with the source.
    Dim d As ModSuperFondDati = CType(Me.MemberwiseClone(), ModSuperFondDati)

    ' Each sub-object is replaced with its own Clone so the copy and the source never share them;
    ' a new sub-object field must be added here too.
    d.m_nor_DM88 = Me.m_nor_DM88.Clone()
    d.m_nor_EC7p1 = Me.m_nor_EC7p1.Clone()
    d.m_nor_NTC08 = Me.m_nor_NTC08.Clone()
    d.m_nor_NTC18 = Me.m_nor_NTC18.Clone()
    d.m_tef = Me.m_tef.Clone()
    d.m_fon = Me.m_fon.Clone()
    d.m_sol = Me.m_sol.Clone()

    Return d
  End Function

#End Region

  ' Trasformazione dei dati di base
#Region " Trasformazioni dati "

  ''' <summary>
  ''' Scrive gli attributi/elementi specifici della classe derivata
  ''' </summary>
  ''' <param name="wrt">Writer xml da utilizzare</param>
  ''' <param name="ns_uri">Namespace del documento</param>
  ''' <param name="c">Oggetto per il controllo dei campi da convertire</param>
  ''' <remarks>La scrittura dell'elemento xml principale viene fatta nella funzione alta</remarks>
  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As Xml.XmlWriter, _
                                                ByVal ns_uri As String, _
                                                ByVal c As ModDati.Campi)
    ' Uses the same bare element name that NomeElementoXml returns and ConvertiDerivataDaXml
    ' expects.
    wrt.WriteStartElement("ModSuperFondDati", ns_uri)

    ' Inserisco gli attributi
    wrt.WriteAttributeString("versione", ns_uri, "3.0")
    ' Enums are stored as integers and read back by casting the integer, with no range check.
    wrt.WriteAttributeString("met", ns_uri, Xml.XmlConvert.ToString(CInt(m_met)))
    wrt.WriteAttributeString("msi", ns_uri, Xml.XmlConvert.ToString(CInt(m_msi)))

    ' Inserisco gli elementi
    c.ConvertiInXml(wrt, ns_uri)
    ' The child order (DM88, EC7, NTC08, NTC18, soil, foundation, loads, after the field-control
    ' element) is the order the reader expects.
    Me.m_nor_DM88.ConvertiInXml(wrt, ns_uri)
    Me.m_nor_EC7p1.ConvertiInXml(wrt, ns_uri)
    Me.m_nor_NTC08.ConvertiInXml(wrt, ns_uri)
    Me.m_nor_NTC18.ConvertiInXml(wrt, ns_uri)
    Me.m_tef.ConvertiInXml(wrt, ns_uri)
    Me.m_fon.ConvertiInXml(wrt, ns_uri)
    Me.m_sol.ConvertiInXml(wrt, ns_uri)

    ' Closes the element opened above, so the caller's writer is back at its own level.
    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Legge gli attributi/elementi specifici della classe derivata
  ''' </summary>
  ''' <param name="rdr">Reader xml da utilizzare</param>
  ''' <param name="ns_uri">Namespace del documento</param>
  ''' <param name="c">Oggetto per il controllo dei campi da convertire</param>
  ''' <remarks>La navigazione viene lasciata posizionata sull'ultimo nodo
  ''' processato, alla prima chiamata lo schema è:
  ''' <code>
  ''' while (rdr.Read())
  '''   If Not (rdr.NodeType = XmlNodeType.Element) Then Continue While
  '''   If (rdr.Depth &lt;= uplevel) Then Exit While
  '''   ... process nodes ...
  ''' End While
  ''' </code></remarks>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As Xml.XmlReader, _
                                                ByVal ns_uri As String, _
                                                ByVal c As ModDati.Campi)

    ' Attributi
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModSuperFondDati" Then
      ' The reader must already sit on this element; any other node or name raises an exception
      ' before anything is changed.
      Throw New ErrXmlConvNomeElementoException("ModSuperFondDati", rdr.LocalName)
    End If

    ' Leggo gli attributi
    If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
      ' versione must be the first attribute and met the second; attribute order matters for these
      ' two only.
      Throw New ErrXmlConvAttributoMancanteException("ModSuperFondDati", "versione")
    End If
    ' Only the three listed strings pass; the value is then parsed as a Double so later sections
    ' can be gated with >= comparisons.
    If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" AndAlso rdr.Value <> "3.0" Then
      Throw New ErrXmlConvVersioneException("ModSuperFondDati", rdr.Value)
    End If
    Dim vers As Double = Xml.XmlConvert.ToDouble(rdr.Value)

    If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "met" Then
      Throw New ErrXmlConvAttributoMancanteException("ModSuperFondDati", "met")
    End If
    ' The method is set as soon as it is read, so a later failure leaves the object partly
    ' updated.
    m_met = CType(Xml.XmlConvert.ToInt32(rdr.Value), ModSuperFond.ModMetodo)

    ' Valori predefiniti
    m_msi = Geo.MCalFondSupFattoriSisma.Tabelle_Versione1995

    ' Altri attributi
    While rdr.MoveToNextAttribute()

      ' Individuo il tipo di attributo
      Select Case rdr.LocalName
        ' Any remaining attributes may appear in any order; unknown names are skipped without
        ' error.
        Case "msi" : m_msi = CType(Xml.XmlConvert.ToInt32(rdr.Value), Geo.MCalFondSupFattoriSisma)
        Case Else
          ' Attributo sconosciuto
      End Select

    End While

    ' Torno al padre
    rdr.MoveToElement()
    ' Depth of this element; any node at this depth or shallower means the element has ended.
    Dim lvl As Integer = rdr.Depth

    ' Se l'elemento è vuoto, esco subito
    rdr.Read()
    ' An empty element ends the read here, and every sub-object keeps its current values.
    If rdr.Depth <= lvl Then Exit Sub

    ' Salto eventuali nodi che non sono elementi (testo, commenti, ecc.)
    While rdr.NodeType <> Xml.XmlNodeType.Element
      ' Skips text, whitespace and comment nodes until the next child element, stopping if the
      ' parent closes first.
      rdr.Read()
      If rdr.Depth <= lvl Then Exit Sub
    End While

    ' Individuo il tipo di nodo
    c.ConvertiDaXml(rdr, ns_uri)

    ' Each sub-reader leaves the reader on the last node it processed, so this loop moves on to
    ' the next child element.
    While rdr.NodeType <> Xml.XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= lvl Then Exit Sub
    End While
    ' Read in the same order the writer uses; a missing trailing element simply leaves the later
    ' sub-objects unchanged.
    m_nor_DM88.ConvertiDaXml(rdr, ns_uri)

    While rdr.NodeType <> Xml.XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= lvl Then Exit Sub
    End While
    m_nor_EC7p1.ConvertiDaXml(rdr, ns_uri)

    ' Version 1.0 data has no NTC08 element, so m_nor_NTC08 keeps whatever values it already held.
    If vers >= 2.0 Then
      While rdr.NodeType <> Xml.XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= lvl Then Exit Sub
      End While
      m_nor_NTC08.ConvertiDaXml(rdr, ns_uri)
    End If

    ' Data before version 3.0 has no NTC18 element, so m_nor_NTC18 keeps its current values.
    If vers >= 3.0 Then
      While rdr.NodeType <> Xml.XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= lvl Then Exit Sub
      End While
      m_nor_NTC18.ConvertiDaXml(rdr, ns_uri)
    End If

    While rdr.NodeType <> Xml.XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= lvl Then Exit Sub
    End While
    ' The soil element follows the optional standard sections in every version.
    m_tef.ConvertiDaXml(rdr, ns_uri)

    While rdr.NodeType <> Xml.XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= lvl Then Exit Sub
    End While
    m_fon.ConvertiDaXml(rdr, ns_uri)

    While rdr.NodeType <> Xml.XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= lvl Then Exit Sub
    End While
    ' The loads are the last child; XmlEsciDaElemento then moves past the rest of the element up
    ' to level lvl.
    m_sol.ConvertiDaXml(rdr, ns_uri)

    ' Controllo se il tag non è stato chiuso, e se è così esco, senza leggere
    ' altro fino alla chiusura
    XmlConv.XmlEsciDaElemento(rdr, lvl)

  End Sub

#End Region

  ''' <summary>
  ''' The base data is compared first; only then are the type and the nine fields of this class
  ''' compared, in declaration order.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Controllo che i dati base siano uguali
    If MyBase.Equals(obj) = False Then Return False

    ' Controllo se il riferimento ad obj è Nothing
    If obj Is Nothing Then Return False

    ' Controllo che i dati derivati siano uguali
    Dim ptr As ModSuperFondDati = TryCast(obj, ModSuperFondDati)
    ' An object of any other type is never equal, even when the base comparison succeeded.
    If ptr Is Nothing Then Return False
    If Me.m_met <> ptr.m_met Then Return False
    If Me.m_msi <> ptr.m_msi Then Return False
    ' Object.Equals treats two Nothing references as equal and otherwise calls the sub-object's
    ' own Equals.
    If Object.Equals(Me.m_nor_DM88, ptr.m_nor_DM88) = False Then Return False
    If Object.Equals(Me.m_nor_EC7p1, ptr.m_nor_EC7p1) = False Then Return False
    If Object.Equals(Me.m_nor_NTC08, ptr.m_nor_NTC08) = False Then Return False
    If Object.Equals(Me.m_nor_NTC18, ptr.m_nor_NTC18) = False Then Return False
    If Object.Equals(Me.m_tef, ptr.m_tef) = False Then Return False
    If Object.Equals(Me.m_fon, ptr.m_fon) = False Then Return False
    If Object.Equals(Me.m_sol, ptr.m_sol) = False Then Return False

    ' Sono uguali 
    Return True
  End Function


End Class
