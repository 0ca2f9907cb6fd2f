''' <summary>
''' Simula l'ambiente del sistema d'unità di misura e dei formatti numerici.
''' </summary>
<Serializable()>
Public NotInheritable Class UMisSistema
    Implements ICloneable

    ''' <summary>
    ''' Legge le informazioni delle unità di misura e dei formati numerici dall'ambiente
    ''' ed istanzia l'oggetto.
    ''' </summary>
    Public Shared ReadOnly Property Predefinito() As UMisSistema
        Get
            ' Each read builds a fresh instance through the parameterless constructor, so callers
            ' get separate objects, and changing one through the indexer does not affect another.
            ' The unit for every dimension comes from the matching Base function.
            Return New UMisSistema()
        End Get
    End Property

    ''' <summary>
    ''' Crea un'istanza che simula il sistema internazionale d'unità di misura.
    ''' </summary>
    Public Shared ReadOnly Property SistemaSI() As UMisSistema
        Get
            ' Each read returns a new instance. Plane angle is stored as Grado, while angular
            ' velocity uses RadianteAlSecondo, so the two angle-related dimensions are not
            ' expressed in the same angle unit. Weight per volume uses KiloNewtonAlMetro3 rather
            ' than a newton-based unit.
            Return New UMisSistema(UnitaAngoloPiano.Grado, _
                                   UnitaLunghezza.Metro, _
                                   UnitaSuperficie.Metro2, _
                                   UnitaVolume.Metro3, _
                                   UnitaMassa.KiloGrammo, _
                                   UnitaForza.Newton, _
                                   UnitaCoppia.NewtonPerMetro, _
                                   UnitaCaricoLineare.NewtonAlMetro, _
                                   UnitaPressione.Pascal, _
                                   UnitaPesoDiVolume.KiloNewtonAlMetro3, _
                                   UnitaTempo.Secondo, _
                                   UnitaVelocita.MetroAlSecondo, _
                                   UnitaAccelerazione.MetroAlSecondo2, _
                                   UnitaEnergia.Joule, _
                                   UnitaVelocitaAngolare.RadianteAlSecondo)
        End Get
    End Property

    ''' <summary>
    ''' Crea un'istanza che simula il sistema 'kgf'+'cm'.
    ''' </summary>
    Public Shared ReadOnly Property SistemaKgfCm() As UMisSistema
        Get
            ' Length, area, volume, force, torque, linear load and pressure switch to centimetre
            ' and kilogram-force units. Mass, time, speed, acceleration and energy keep the same
            ' units as the SistemaSI preset. Angular velocity becomes GradoAlSecondo. Weight per
            ' volume uses TonnellataForzaAlMetro3, which mixes a tonne-force with the metre rather
            ' than the centimetre.
            Return New UMisSistema(UnitaAngoloPiano.Grado, _
                                   UnitaLunghezza.Centimetro, _
                                   UnitaSuperficie.Centimetro2, _
                                   UnitaVolume.Centimetro3, _
                                   UnitaMassa.KiloGrammo, _
                                   UnitaForza.KiloGrammoForza, _
                                   UnitaCoppia.KiloGrammoForzaPerCentimetro, _
                                   UnitaCaricoLineare.KiloGrammoForzaAlCentimetro, _
                                   UnitaPressione.KiloGrammoForzaAlCentimetro2, _
                                   UnitaPesoDiVolume.TonnellataForzaAlMetro3, _
                                   UnitaTempo.Secondo, _
                                   UnitaVelocita.MetroAlSecondo, _
                                   UnitaAccelerazione.MetroAlSecondo2, _
                                   UnitaEnergia.Joule, _
                                   UnitaVelocitaAngolare.GradoAlSecondo)
        End Get
    End Property

    ''' <summary>
    ''' Crea un'istanza che simula il sistema imperiale d'unità di misura.
    ''' </summary>
    Public Shared ReadOnly Property SistemaImperiale() As UMisSistema
        Get
            ' Length, area, volume, speed and acceleration are foot-based, but linear load and
            ' pressure are inch-based. Values of those dimensions are therefore shown per inch
            ' even though lengths are in feet. Plane angle stays Grado, and energy uses BTU.
            Return New UMisSistema(UnitaAngoloPiano.Grado, _
                                   UnitaLunghezza.Foot, _
                                   UnitaSuperficie.Foot2, _
                                   UnitaVolume.Foot3, _
                                   UnitaMassa.Pound, _
                                   UnitaForza.PoundForce, _
                                   UnitaCoppia.PoundForcePerFoot, _
                                   UnitaCaricoLineare.PoundForceAlInch, _
                                   UnitaPressione.PoundForceAlInch2, _
                                   UnitaPesoDiVolume.PoundForceAlFoot3, _
                                   UnitaTempo.Secondo, _
                                   UnitaVelocita.FootAlSecondo, _
                                   UnitaAccelerazione.FootAlSecondo2, _
                                   UnitaEnergia.BTU, _
                                   UnitaVelocitaAngolare.RadianteAlSecondo)
        End Get
    End Property

    ''' <summary>
    ''' Costruisce un oggetto inizializzando le unità di misura
    ''' ai valori definiti dall'ambiente.
    ''' </summary>
    Public Sub New()
        ' The fifteen fields are filled one per dimension from the matching Base function, in the
        ' same order the fields are declared. This constructor is the only source of the
        ' Predefinito instance, so changing a Base function changes every default system built
        ' afterwards.
        m_um_angolopiano = BaseAngoloPiano()
        m_um_lunghezza = BaseLunghezza()
        m_um_superficie = BaseSuperficie()
        m_um_volume = BaseVolume()
        m_um_massa = BaseMassa()
        m_um_forza = BaseForza()
        m_um_coppia = BaseCoppia()
        m_um_caricolineare = BaseCaricoLineare()
        m_um_pressione = BasePressione()
        m_um_pesodivolume = BasePesoDiVolume()
        m_um_tempo = BaseTempo()
        m_um_velocita = BaseVelocita()
        m_um_accelerazione = BaseAccelerazione()
        m_um_energia = BaseEnergia()
        m_um_velocitaangolare = BaseVelocitaAngolare()
    End Sub

    ''' <summary>
    ''' Costruisce un oggetto inizializzando le unità di misura ai valori definiti dagli argomenti.
    ''' </summary>
    Public Sub New(ByVal um_angolopiano As UnitaAngoloPiano, _
                   ByVal um_lunghezza As UnitaLunghezza, _
                   ByVal um_superficie As UnitaSuperficie, _
                   ByVal um_volume As UnitaVolume, _
                   ByVal um_massa As UnitaMassa, _
                   ByVal um_forza As UnitaForza, _
                   ByVal um_coppia As UnitaCoppia, _
                   ByVal um_caricolineare As UnitaCaricoLineare, _
                   ByVal um_pressione As UnitaPressione, _
                   ByVal um_pesodivolume As UnitaPesoDiVolume, _
                   ByVal um_tempo As UnitaTempo, _
                   ByVal um_velocita As UnitaVelocita, _
                   ByVal um_accelerazione As UnitaAccelerazione, _
                   ByVal um_energia As UnitaEnergia, _
                   ByVal um_velocitaangolare As UnitaVelocitaAngolare)
        ' The arguments are stored as given, with no Enum.IsDefined check. Only the indexer setter
        ' validates values, so a caller passing a numeric cast of an undefined member here gets it
        ' stored unchanged.
        m_um_angolopiano = um_angolopiano
        m_um_lunghezza = um_lunghezza
        m_um_superficie = um_superficie
        m_um_volume = um_volume
        m_um_massa = um_massa
        m_um_forza = um_forza
        m_um_coppia = um_coppia
        m_um_caricolineare = um_caricolineare
        m_um_pressione = um_pressione
        m_um_pesodivolume = um_pesodivolume
        m_um_tempo = um_tempo
        m_um_velocita = um_velocita
        m_um_accelerazione = um_accelerazione
        m_um_energia = um_energia
        m_um_velocitaangolare = um_velocitaangolare
    End Sub

    ''' <summary>
    ''' Each of these read-only properties returns one stored field. The only way to change a unit
    ''' after construction is the default IndiceUnita property.
    ''' </summary>
    Public ReadOnly Property UMAngoloPiano() As UnitaAngoloPiano
        Get
            Return m_um_angolopiano
        End Get
    End Property

    Public ReadOnly Property UMLunghezza() As UnitaLunghezza
        Get
            Return m_um_lunghezza
        End Get
    End Property

    Public ReadOnly Property UMSuperficie() As UnitaSuperficie
        Get
            Return m_um_superficie
        End Get
    End Property

    Public ReadOnly Property UMVolume() As UnitaVolume
        Get
            Return m_um_volume
        End Get
    End Property

    Public ReadOnly Property UMMassa() As UnitaMassa
        Get
            Return m_um_massa
        End Get
    End Property

    Public ReadOnly Property UMForza() As UnitaForza
        Get
            Return m_um_forza
        End Get
    End Property

    Public ReadOnly Property UMCoppia() As UnitaCoppia
        Get
            Return m_um_coppia
        End Get
    End Property

    Public ReadOnly Property UMCaricoLineare() As UnitaCaricoLineare
        Get
            Return m_um_caricolineare
        End Get
    End Property

    Public ReadOnly Property UMPressione() As UnitaPressione
        Get
            Return m_um_pressione
        End Get
    End Property

    Public ReadOnly Property UMPesodiVolume() As UnitaPesoDiVolume
        Get
            Return m_um_pesodivolume
        End Get
    End Property

    Public ReadOnly Property UMTempo() As UnitaTempo
        Get
            Return m_um_tempo
        End Get
    End Property

    Public ReadOnly Property UMVelocita() As UnitaVelocita
        Get
            Return m_um_velocita
        End Get
    End Property

    Public ReadOnly Property UMAccelerazione() As UnitaAccelerazione
        Get
            Return m_um_accelerazione
        End Get
    End Property

    Public ReadOnly Property UMEnergia() As UnitaEnergia
        Get
            Return m_um_energia
        End Get
    End Property

    Public ReadOnly Property UMVelocitaAngolare() As UnitaVelocitaAngolare
        Get
            Return m_um_velocitaangolare
        End Get
    End Property

    ''' <summary>
    ''' Legge/scrive l'unità di misura assegnata ad una specifica dimensione.
    ''' </summary>
    Default Public Property IndiceUnita(ByVal di As Dimensione) As Integer
        Get
            ' The Select maps a Dimensione value to the field holding that dimension's unit. The
            ' enum field is widened to Integer on return, so the result is the member's underlying
            ' number. For example, IndiceUnita(Dimensione.Lunghezza) on a SistemaSI instance
            ' returns the number behind UnitaLunghezza.Metro.
            Select Case di
                Case Dimensione.Nessuna
                    ' Nessuna has no unit field, so it reports 0. Every method below forwards this
                    ' 0 to the UMisGrandezza for a dimensionless quantity.
                    Return 0
                Case Dimensione.AngoloPiano
                    Return m_um_angolopiano
                Case Dimensione.Lunghezza
                    Return m_um_lunghezza
                Case Dimensione.Superficie
                    Return m_um_superficie
                Case Dimensione.Volume
                    Return m_um_volume
                Case Dimensione.Massa
                    Return m_um_massa
                Case Dimensione.Forza
                    Return m_um_forza
                Case Dimensione.Coppia
                    Return m_um_coppia
                Case Dimensione.CaricoLineare
                    Return m_um_caricolineare
                Case Dimensione.Pressione
                    Return m_um_pressione
                Case Dimensione.PesoDiVolume
                    Return m_um_pesodivolume
                Case Dimensione.Tempo
                    Return m_um_tempo
                Case Dimensione.Velocita
                    Return m_um_velocita
                Case Dimensione.Accelerazione
                    Return m_um_accelerazione
                Case Dimensione.Energia
                    Return m_um_energia
                Case Dimensione.VelocitaAngolare
                    Return m_um_velocitaangolare
                Case Else
                    ' A Dimensione value with no case here, including a value cast from an integer
                    ' outside the enum, raises ErrDatoInadattoException. The same applies to every
                    ' conversion and formatting method of this class, because each one reads this
                    ' getter.
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
            End Select
        End Get
        Set(ByVal Value As Integer)
            ' Each case first checks the incoming integer against the enum type of its own
            ' dimension, then stores it. An undefined value throws before anything is written, so
            ' the object keeps its previous unit.
            Select Case di
                Case Dimensione.Nessuna
                    ' Writing to Nessuna is accepted and ignored, which pairs with the getter
                    ' always returning 0 for it. Assigning any integer here neither throws nor
                    ' changes state.
                    Exit Select
                Case Dimensione.AngoloPiano
                    If [Enum].IsDefined(GetType(UnitaAngoloPiano), Value) Then
                        ' The Integer is stored into the enum-typed field by an implicit
                        ' conversion. The IsDefined test just above ensures it names a real
                        ' UnitaAngoloPiano member. The cases that follow repeat this
                        ' check-then-store pattern, each with its own enum type.
                        m_um_angolopiano = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Lunghezza
                    If [Enum].IsDefined(GetType(UnitaLunghezza), Value) Then
                        ' For example, if 999 is not a defined UnitaLunghezza value, IsDefined is
                        ' False and the Else branch throws. In that case m_um_lunghezza keeps its
                        ' old value.
                        m_um_lunghezza = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Superficie
                    If [Enum].IsDefined(GetType(UnitaSuperficie), Value) Then
                        m_um_superficie = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Volume
                    If [Enum].IsDefined(GetType(UnitaVolume), Value) Then
                        m_um_volume = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Massa
                    If [Enum].IsDefined(GetType(UnitaMassa), Value) Then
                        m_um_massa = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Forza
                    If [Enum].IsDefined(GetType(UnitaForza), Value) Then
                        m_um_forza = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Coppia
                    If [Enum].IsDefined(GetType(UnitaCoppia), Value) Then
                        m_um_coppia = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.CaricoLineare
                    If [Enum].IsDefined(GetType(UnitaCaricoLineare), Value) Then
                        m_um_caricolineare = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Pressione
                    If [Enum].IsDefined(GetType(UnitaPressione), Value) Then
                        m_um_pressione = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.PesoDiVolume
                    If [Enum].IsDefined(GetType(UnitaPesoDiVolume), Value) Then
                        m_um_pesodivolume = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Tempo
                    If [Enum].IsDefined(GetType(UnitaTempo), Value) Then
                        m_um_tempo = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Velocita
                    If [Enum].IsDefined(GetType(UnitaVelocita), Value) Then
                        m_um_velocita = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Accelerazione
                    If [Enum].IsDefined(GetType(UnitaAccelerazione), Value) Then
                        m_um_accelerazione = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.Energia
                    If [Enum].IsDefined(GetType(UnitaEnergia), Value) Then
                        m_um_energia = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Dimensione.VelocitaAngolare
                    If [Enum].IsDefined(GetType(UnitaVelocitaAngolare), Value) Then
                        m_um_velocitaangolare = Value
                    Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End If
                Case Else
                    ' An unhandled dimension throws here too, just as in the getter, so reads and
                    ' writes reject the same set of Dimensione values.
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Calcola il valore nell'unita di base dalla misura espressa in unità di misura correnti.
    ''' </summary>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="misura">Misura nelle unità di misura correnti</param>
    Public Function ValoreBase(ByVal misura As Double, ByVal gr As UMisGrandezza) As Double
        ' The current unit index is looked up for the quantity's own dimension, and the actual
        ' conversion to the base unit is left to UMisGrandezza.ValoreBase. If gr is Nothing,
        ' reading gr.Dimensione raises NullReferenceException before any conversion.
        Return gr.ValoreBase(misura, Me.IndiceUnita(gr.Dimensione))
    End Function

    ''' <summary>
    ''' Calcola il valore della grandezza data espresso nelle unità di misura correnti.
    ''' </summary>
    ''' <param name="misura">Valore della grandezza nell'unita base</param>
    ''' <param name="gr">Grandezza della misura</param>
    Public Function ValoreUnita(ByVal misura As Double, ByVal gr As UMisGrandezza) As Double
        ' This is the reverse of ValoreBase. The value in the base unit is passed with the current
        ' unit index, and UMisGrandezza.ValoreUnita returns it expressed in that unit.
        Return gr.ValoreUnita(misura, Me.IndiceUnita(gr.Dimensione))
    End Function

    ''' <summary>
    ''' Da il simbolo della grandezza data.
    ''' </summary>
    Public Function Simbolo(ByVal gr As UMisGrandezza) As String
        ' Only the unit index is chosen here, and UMisGrandezza produces the symbol text for it.
        ' Two systems that differ only in other dimensions give the same symbol for this quantity.
        Return gr.Simbolo(Me.IndiceUnita(gr.Dimensione))
    End Function

    Public Sub Simbolo(ByVal gr As UMisGrandezza, ByVal ft As IFormattaTestoMisura)
        ' This overload returns nothing and hands the symbol to the supplied IFormattaTestoMisura
        ' instead of returning a string. The unit is chosen the same way as in the function
        ' overload.
        gr.Simbolo(Me.IndiceUnita(gr.Dimensione), ft)
    End Sub

    ''' <summary>
    ''' Costruisce la stringa #SIMBOLO# dove SIMBOLO e' il simbolo dell'unita'
    ''' di misura associata alla dimensione specificata come argomento.
    ''' </summary>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="opz">Opzioni di formattazione</param>
    Public Function TestoSimbolo(ByVal gr As UMisGrandezza, ByVal opz As OpzTestoSimbolo) As String
        ' The formatting options are passed through unchanged. This class contributes only the
        ' unit index for gr's dimension.
        Return gr.TestoSimbolo(Me.IndiceUnita(gr.Dimensione), opz)
    End Function

    Public Sub TestoSimbolo(ByVal gr As UMisGrandezza, ByVal opz As OpzTestoSimbolo, ByVal ft As IFormattaTestoMisura)
        ' This is the formatter-based counterpart of the function above, using the same unit
        ' lookup and options, with output directed to ft.
        gr.TestoSimbolo(Me.IndiceUnita(gr.Dimensione), opz, ft)
    End Sub

    ''' <summary>
    ''' Formatta il valore numerico secondo le opzioni date e lo restituisce
    ''' sotto forma di testo interpretabile dalla formula di Edificano.
    ''' </summary>
    ''' <param name="val">Valore della misura numerica.</param>
    ''' <param name="gr">Grandezza della misura.</param>
    ''' <param name="opz">Opzioni di formattazione del numero.</param>
    Public Function TestoNumero(ByVal val As Double, ByVal gr As UMisGrandezza, _
                        ByVal opz As OpzTestoNumero) As String
        ' The number is formatted against the current unit for gr's dimension. Whether val is
        ' converted or taken as already in that unit is decided by UMisGrandezza.TestoNumero, not
        ' here.
        Return gr.TestoNumero(val, Me.IndiceUnita(gr.Dimensione), opz)
    End Function

    Public Sub TestoNumero(ByVal val As Double, ByVal gr As UMisGrandezza, _
                        ByVal opz As OpzTestoNumero, ByVal ft As IFormattaTestoMisura)
        ' This overload sends the formatted number to ft instead of returning it. The unit index
        ' and options match the function overload.
        gr.TestoNumero(val, Me.IndiceUnita(gr.Dimensione), opz, ft)
    End Sub

    ''' <summary>
    ''' Formatta il valore della grandezza data secondo le opzioni date e lo restituisce
    ''' sotto forma di testo interpretabile dalla formula di Edificano.
    ''' </summary>
    ''' <param name="val">Valore della grandezza nell'unita base</param>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="opz">Opzioni di formattazione della misura.</param>
    Public Function TestoMisura(ByVal val As Double, ByVal gr As UMisGrandezza, _
                      ByVal opz As OpzTesto) As String
        ' The value arrives in the base unit. The current unit index for its dimension is passed
        ' along so UMisGrandezza.TestoMisura can express and format it in that unit.
        Return gr.TestoMisura(val, Me.IndiceUnita(gr.Dimensione), opz)
    End Function

    Public Sub TestoMisura(ByVal val As Double, ByVal gr As UMisGrandezza, _
                      ByVal opz As OpzTesto, ByVal ft As IFormattaTestoMisura)
        ' This overload writes the formatted measure through ft. The unit selection is the same as
        ' in the string-returning overload.
        gr.TestoMisura(val, Me.IndiceUnita(gr.Dimensione), opz, ft)
    End Sub



#Region " IClonable "

    ''' <summary>
    ''' The untyped ICloneable.Clone is routed to the typed Clone, so both paths produce the same
    ''' copy.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone()
    End Function

    Public Overloads Function Clone() As UMisSistema
        ' All fifteen fields are enum values, so a shallow MemberwiseClone already yields a fully
        ' independent copy. Changing units on the clone through the indexer leaves the original
        ' untouched.
        Return DirectCast(Me.MemberwiseClone, UMisSistema)
    End Function

    ''' <summary>
    ''' Two systems are equal only when every one of the fifteen dimension units matches. Nothing,
    ''' or an object that is not a UMisSistema, compares as not equal. The fields are compared in
    ''' declaration order, and the method returns at the first difference.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is UMisSistema) Then Return False
        Dim that As UMisSistema = DirectCast(obj, UMisSistema)
        If Me.m_um_angolopiano <> that.m_um_angolopiano Then Return False
        If Me.m_um_lunghezza <> that.m_um_lunghezza Then Return False
        If Me.m_um_superficie <> that.m_um_superficie Then Return False
        If Me.m_um_volume <> that.m_um_volume Then Return False
        If Me.m_um_massa <> that.m_um_massa Then Return False
        If Me.m_um_forza <> that.m_um_forza Then Return False
        If Me.m_um_coppia <> that.m_um_coppia Then Return False
        If Me.m_um_caricolineare <> that.m_um_caricolineare Then Return False
        If Me.m_um_pressione <> that.m_um_pressione Then Return False
        If Me.m_um_pesodivolume <> that.m_um_pesodivolume Then Return False
        If Me.m_um_tempo <> that.m_um_tempo Then Return False
        If Me.m_um_velocita <> that.m_um_velocita Then Return False
        If Me.m_um_accelerazione <> that.m_um_accelerazione Then Return False
        If Me.m_um_energia <> that.m_um_energia Then Return False
        If Me.m_um_velocitaangolare <> that.m_um_velocitaangolare Then Return False
        Return True
    End Function

#End Region


    ''' <summary>
    ''' These fields are the whole state of the object, one unit per dimension. Because the class is
    ''' marked Serializable, they are what gets serialized, and they are also the full set compared
    ''' by Equals and copied by Clone.
    ''' </summary>
    Private m_um_angolopiano As UnitaAngoloPiano
    Private m_um_lunghezza As UnitaLunghezza
    Private m_um_superficie As UnitaSuperficie
    Private m_um_volume As UnitaVolume
    Private m_um_massa As UnitaMassa
    Private m_um_forza As UnitaForza
    Private m_um_coppia As UnitaCoppia
    Private m_um_caricolineare As UnitaCaricoLineare
    Private m_um_pressione As UnitaPressione
    Private m_um_pesodivolume As UnitaPesoDiVolume
    Private m_um_tempo As UnitaTempo
    Private m_um_velocita As UnitaVelocita
    Private m_um_accelerazione As UnitaAccelerazione
    Private m_um_energia As UnitaEnergia
    Private m_um_velocitaangolare As UnitaVelocitaAngolare

End Class
