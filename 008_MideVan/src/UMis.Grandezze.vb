' Describes a physical quantity (UMisGrandezza) as a name, a dimension, a direct or inverse
' dimension type and an exponent, and a measure (UMisMisura) that holds a number in the base unit
' plus a quantity and the index of its display unit. Unit conversion, symbols and text are all
' delegated to UMis module functions, which receive the quantity's four fields on every call, so
' instances keep no conversion state of their own. UMisGrandezzaConverter lets a property grid
' edit a quantity as "name; dimension; type; exponent" text and lets a designer emit it as a call
' to the four-argument constructor. The module part adds lists of velocity, angular velocity and
' volume units.
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.Reflection

Partial Public Module UMis

#Region "UnitaVelocita"

   <Serializable()> _
   Public Enum UnitaVelocita
      ''' <summary>
      ''' The numeric values are explicit and do not follow declaration order (CentimetroAlSecondo
      ''' is 0, KilometroAllOra is 1), so code that casts or stores these values must use the
      ''' numbers, not the position in the list.
      ''' </summary>
      KilometroAllOra = 1
      MetroAlSecondo = 2
      CentimetroAlSecondo = 0
      InchAlSecondo = 3
      FootAlSecondo = 4
   End Enum

#End Region

#Region "UnitaVelocitaAngolare"

   ''' <summary>
   ''' Elenco unità di misura velocità angolare
   ''' </summary>
   <Serializable()> _
   Public Enum UnitaVelocitaAngolare
      ''' <summary>
      ''' The first value is 0, so an uninitialized UnitaVelocitaAngolare field holds
      ''' GradoAlSecondo.
      ''' </summary>
      GradoAlSecondo = 0
      RadianteAlSecondo = 1
   End Enum

#End Region

#Region "UnitaVolume"

   <Serializable()> _
   Public Enum UnitaVolume
      ''' <summary>
      ''' As with the velocity units, the values are explicit and out of declaration order:
      ''' Centimetro3 is 0, so it is what an uninitialized field holds.
      ''' </summary>
      Metro3 = 1
      Centimetro3 = 0
      Millimetro3 = 2
      Inch3 = 3
      Foot3 = 4
      Yard3 = 5
   End Enum

#End Region

End Module

<Serializable(), TypeConverter(GetType(UMisGrandezzaConverter))> _
Public NotInheritable Class UMisGrandezza
   Implements ICloneable

#Region "Grandezze predefinite"

   ''' <summary>
   ''' Shared fields are initialized in textual order when the class is first used; each is built by
   ''' DaDimensione with exponent 1, once for the direct and once for the inverse type of each
   ''' dimension.
   ''' </summary>
   Private Shared m_dim_angolopiano As UMisGrandezza = DaDimensione(Dimensione.AngoloPiano, TipoDimensione.Diretta, 1)
   Private Shared m_dim_angolopiano_inv As UMisGrandezza = DaDimensione(Dimensione.AngoloPiano, TipoDimensione.Inversa, 1)
   Private Shared m_dim_lunghezza As UMisGrandezza = DaDimensione(Dimensione.Lunghezza, TipoDimensione.Diretta, 1)
   Private Shared m_dim_lunghezza_inv As UMisGrandezza = DaDimensione(Dimensione.Lunghezza, TipoDimensione.Inversa, 1)
   Private Shared m_dim_superficie As UMisGrandezza = DaDimensione(Dimensione.Superficie, TipoDimensione.Diretta, 1)
   Private Shared m_dim_superficie_inv As UMisGrandezza = DaDimensione(Dimensione.Superficie, TipoDimensione.Inversa, 1)
   Private Shared m_dim_volume As UMisGrandezza = DaDimensione(Dimensione.Volume, TipoDimensione.Diretta, 1)
   Private Shared m_dim_volume_inv As UMisGrandezza = DaDimensione(Dimensione.Volume, TipoDimensione.Inversa, 1)
   Private Shared m_dim_massa As UMisGrandezza = DaDimensione(Dimensione.Massa, TipoDimensione.Diretta, 1)
   Private Shared m_dim_massa_inv As UMisGrandezza = DaDimensione(Dimensione.Massa, TipoDimensione.Inversa, 1)
   Private Shared m_dim_forza As UMisGrandezza = DaDimensione(Dimensione.Forza, TipoDimensione.Diretta, 1)
   Private Shared m_dim_forza_inv As UMisGrandezza = DaDimensione(Dimensione.Forza, TipoDimensione.Inversa, 1)
   Private Shared m_dim_coppia As UMisGrandezza = DaDimensione(Dimensione.Coppia, TipoDimensione.Diretta, 1)
   Private Shared m_dim_coppia_inv As UMisGrandezza = DaDimensione(Dimensione.Coppia, TipoDimensione.Inversa, 1)
   Private Shared m_dim_caricolineare As UMisGrandezza = DaDimensione(Dimensione.CaricoLineare, TipoDimensione.Diretta, 1)
   Private Shared m_dim_caricolineare_inv As UMisGrandezza = DaDimensione(Dimensione.CaricoLineare, TipoDimensione.Inversa, 1)
   Private Shared m_dim_pressione As UMisGrandezza = DaDimensione(Dimensione.Pressione, TipoDimensione.Diretta, 1)
   Private Shared m_dim_pressione_inv As UMisGrandezza = DaDimensione(Dimensione.Pressione, TipoDimensione.Inversa, 1)
   Private Shared m_dim_pesodivolume As UMisGrandezza = DaDimensione(Dimensione.PesoDiVolume, TipoDimensione.Diretta, 1)
   Private Shared m_dim_pesodivolume_inv As UMisGrandezza = DaDimensione(Dimensione.PesoDiVolume, TipoDimensione.Inversa, 1)
   Private Shared m_dim_tempo As UMisGrandezza = DaDimensione(Dimensione.Tempo, TipoDimensione.Diretta, 1)
   Private Shared m_dim_tempo_inv As UMisGrandezza = DaDimensione(Dimensione.Tempo, TipoDimensione.Inversa, 1)
   Private Shared m_dim_velocita As UMisGrandezza = DaDimensione(Dimensione.Velocita, TipoDimensione.Diretta, 1)
   Private Shared m_dim_velocita_inv As UMisGrandezza = DaDimensione(Dimensione.Velocita, TipoDimensione.Inversa, 1)
   Private Shared m_dim_accelerazione As UMisGrandezza = DaDimensione(Dimensione.Accelerazione, TipoDimensione.Diretta, 1)
   Private Shared m_dim_accelerazione_inv As UMisGrandezza = DaDimensione(Dimensione.Accelerazione, TipoDimensione.Inversa, 1)
   Private Shared m_dim_energia As UMisGrandezza = DaDimensione(Dimensione.Energia, TipoDimensione.Diretta, 1)
   Private Shared m_dim_energia_inv As UMisGrandezza = DaDimensione(Dimensione.Energia, TipoDimensione.Inversa, 1)
   Private Shared m_dim_velocitaangolare As UMisGrandezza = DaDimensione(Dimensione.VelocitaAngolare, TipoDimensione.Diretta, 1)
   Private Shared m_dim_velocitaangolare_inv As UMisGrandezza = DaDimensione(Dimensione.VelocitaAngolare, TipoDimensione.Inversa, 1)

   ''' <summary>
   ''' Each of these shared properties returns the same cached instance on every call, so two reads
   ''' compare equal both with Is and with =.
   ''' </summary>
   Public Shared ReadOnly Property AngoloPiano() As UMisGrandezza
      Get
         Return m_dim_angolopiano
      End Get
   End Property

   Public Shared ReadOnly Property InversoAngoloPiano() As UMisGrandezza
      Get
         Return m_dim_angolopiano_inv
      End Get
   End Property

   Public Shared ReadOnly Property Lunghezza() As UMisGrandezza
      Get
         Return m_dim_lunghezza
      End Get
   End Property

   Public Shared ReadOnly Property InversoLunghezza() As UMisGrandezza
      Get
         Return m_dim_lunghezza_inv
      End Get
   End Property

   Public Shared ReadOnly Property Superficie() As UMisGrandezza
      Get
         Return m_dim_superficie
      End Get
   End Property

   Public Shared ReadOnly Property InversoSuperficie() As UMisGrandezza
      Get
         Return m_dim_superficie_inv
      End Get
   End Property

   Public Shared ReadOnly Property Volume() As UMisGrandezza
      Get
         Return m_dim_volume
      End Get
   End Property

   Public Shared ReadOnly Property InversoVolume() As UMisGrandezza
      Get
         Return m_dim_volume_inv
      End Get
   End Property

   Public Shared ReadOnly Property Massa() As UMisGrandezza
      Get
         Return m_dim_massa
      End Get
   End Property

   Public Shared ReadOnly Property InversoMassa() As UMisGrandezza
      Get
         Return m_dim_massa_inv
      End Get
   End Property

   Public Shared ReadOnly Property Forza() As UMisGrandezza
      Get
         Return m_dim_forza
      End Get
   End Property

   Public Shared ReadOnly Property InversoForza() As UMisGrandezza
      Get
         Return m_dim_forza_inv
      End Get
   End Property

   Public Shared ReadOnly Property Coppia() As UMisGrandezza
      Get
         Return m_dim_coppia
      End Get
   End Property

   Public Shared ReadOnly Property InversoCoppia() As UMisGrandezza
      Get
         Return m_dim_coppia_inv
      End Get
   End Property

   Public Shared ReadOnly Property Pressione() As UMisGrandezza
      Get
         Return m_dim_pressione
      End Get
   End Property

   Public Shared ReadOnly Property InversoPressione() As UMisGrandezza
      Get
         Return m_dim_pressione_inv
      End Get
   End Property

   Public Shared ReadOnly Property PesoDiVolume() As UMisGrandezza
      Get
         Return m_dim_pesodivolume
      End Get
   End Property

   Public Shared ReadOnly Property InversoPesoDiVolume() As UMisGrandezza
      Get
         Return m_dim_pesodivolume_inv
      End Get
   End Property

   Public Shared ReadOnly Property Tempo() As UMisGrandezza
      Get
         Return m_dim_tempo
      End Get
   End Property

   Public Shared ReadOnly Property InversoTempo() As UMisGrandezza
      Get
         Return m_dim_tempo_inv
      End Get
   End Property

   Public Shared ReadOnly Property Velocita() As UMisGrandezza
      Get
         Return m_dim_velocita
      End Get
   End Property

   Public Shared ReadOnly Property InversoVelocita() As UMisGrandezza
      Get
         Return m_dim_velocita_inv
      End Get
   End Property

   Public Shared ReadOnly Property Accelerazione() As UMisGrandezza
      Get
         Return m_dim_accelerazione
      End Get
   End Property

   Public Shared ReadOnly Property InversoAccelerazione() As UMisGrandezza
      Get
         Return m_dim_accelerazione_inv
      End Get
   End Property

   Public Shared ReadOnly Property Energia() As UMisGrandezza
      Get
         Return m_dim_energia
      End Get
   End Property

   Public Shared ReadOnly Property InversoEnergia() As UMisGrandezza
      Get
         Return m_dim_energia_inv
      End Get
   End Property

   Public Shared ReadOnly Property VelocitaAngolare() As UMisGrandezza
      Get
         Return m_dim_velocitaangolare
      End Get
   End Property

   Public Shared ReadOnly Property InversoVelocitaAngolare() As UMisGrandezza
      Get
         Return m_dim_velocitaangolare_inv
      End Get
   End Property


   ''' <summary>
   ''' Although declared as a parameterized property, this builds a new instance on every call,
   ''' taking its name from UMis.Nome for the same dimension, type and exponent.
   ''' </summary>
   Public Shared ReadOnly Property DaDimensione(ByVal di As Dimensione, ByVal tid As TipoDimensione, ByVal esp As Double) As UMisGrandezza
      Get
         Return New UMisGrandezza(UMis.Nome(di, tid, esp), di, tid, esp)
      End Get
   End Property

   ''' <summary>
   ''' Unlike the cached quantities, this returns a new instance on each call, so two reads are
   ''' equal by = (through Equals) but not by Is.
   ''' </summary>
   Public Shared ReadOnly Property Nessuna() As UMisGrandezza
      Get
         Return New UMisGrandezza(UMis.Nome(Dimensione.Nessuna, TipoDimensione.Diretta, 1), _
                                  Dimensione.Nessuna, TipoDimensione.Diretta, 1)
      End Get
   End Property

#End Region

#Region "Dichiarazioni"

   ''' <summary>
   ''' The defaults here are the same ones the parameterless constructor leaves and that the Reset
   ''' and ShouldSerialize members treat as unchanged.
   ''' </summary>
   Private m_nome As String = ""
   Private m_dim As UMis.Dimensione = Dimensione.Nessuna
   Private m_tid As UMis.TipoDimensione = TipoDimensione.Diretta
   Private m_esp As Double = 1

#End Region

#Region "Costruzione/Inizializzazione"

   ''' <summary>
   ''' Leaves every field at its declared default. Because Equals also compares the name, the result
   ''' is not necessarily equal to Nessuna, whose name comes from UMis.Nome.
   ''' </summary>
   Public Sub New()
      ' niente
   End Sub

   Public Sub New(ByVal nome As String, ByVal di As Dimensione, ByVal tid As TipoDimensione, ByVal esp As Double)
      m_nome = nome
      m_dim = di
      m_tid = tid
      m_esp = esp
   End Sub

#End Region

#Region "Proprietà"

   ''' <summary>
   ''' DefaultValue marks the empty name as the default the designer uses.
   ''' </summary>
   <Category("MideVan"), DefaultValue("")> _
   <Description("Nome di questa grandezza")> _
   Public ReadOnly Property Nome() As String
      Get
         Return m_nome
      End Get
   End Property

   <Category("MideVan")> _
   <Description("Dimensione di questa grandezza")> _
   Public ReadOnly Property Dimensione() As UMis.Dimensione
      Get
         Return m_dim
      End Get
   End Property
   ''' <summary>
   ''' ResetDimensione and ShouldSerializeDimensione follow the component model's
   ''' Reset/ShouldSerialize naming pattern, with Nessuna as the default value.
   ''' </summary>
   Friend Sub ResetDimensione()
      m_dim = UMis.Dimensione.Nessuna
   End Sub
   Friend Function ShouldSerializeDimensione() As Boolean
      Return m_dim <> UMis.Dimensione.Nessuna
   End Function

   <Category("MideVan")> _
   <Description("Tipo della dimensione di questa grandezza")> _
   Public ReadOnly Property TipoDimensione() As UMis.TipoDimensione
      Get
         Return m_tid
      End Get
   End Property
   ''' <summary>
   ''' Same pattern as for the dimension, with Diretta as the default.
   ''' </summary>
   Friend Sub ResetTipoDimensione()
      m_tid = UMis.TipoDimensione.Diretta
   End Sub
   Friend Function ShouldSerializeTipoDimensione() As Boolean
      Return m_tid <> UMis.TipoDimensione.Diretta
   End Function

   ''' <summary>
   ''' An exponent of 1 is the default, the same value the field and the predefined quantities use.
   ''' </summary>
   <Category("MideVan"), DefaultValue(1.0R)> _
   <Description("Esponente della dimensione")> _
   Public ReadOnly Property Esponente() As Double
      Get
         Return m_esp
      End Get
   End Property

#End Region

#Region "Metodi"

   ''' <summary>
   ''' The unit count depends only on the dimension; type and exponent do not change how many units
   ''' can be picked by index.
   ''' </summary>
   Public Function NumeroUnita() As Integer
      Return UMis.NumeroUnita(m_dim)
   End Function

   ''' <summary>
   ''' Converts a number expressed in unit ium into the base value; ValoreUnita below does the
   ''' reverse. UMisMisura uses the pair to keep its stored value in the base unit whichever unit is
   ''' selected.
   ''' </summary>
   Public Function ValoreBase(ByVal misura As Double, ByVal ium As Integer) As Double
      Return ValoreBaseDaIndice(misura, m_dim, m_tid, m_esp, ium)
   End Function

   Public Function ValoreUnita(ByVal misura As Double, ByVal ium As Integer) As Double
      Return ValoreUnitaDaIndice(misura, m_dim, m_tid, m_esp, ium)
   End Function

   Public Function ValoreUnita(ByVal misura As Double, ByVal ium As Integer, ByVal opz As OpzTestoNumero) As Double
      Return ValoreUnitaDaIndice(misura, m_dim, m_tid, m_esp, ium, opz)
   End Function

   Public Function Simbolo(ByVal ium As Integer) As String
      Return SimboloDaIndice(m_dim, m_tid, m_esp, ium)
   End Function

   ''' <summary>
   ''' These Sub overloads send their output to the given IFormattaTestoMisura instead of returning
   ''' a string.
   ''' </summary>
   Public Sub Simbolo(ByVal ium As Integer, ByVal ft As IFormattaTestoMisura)
      SimboloDaIndice(m_dim, m_tid, m_esp, ium, ft)
   End Sub

   Public Function TestoSimbolo(ByVal ium As Integer, ByVal opz As OpzTestoSimbolo) As String
      Return TestoSimboloDaIndice(m_dim, m_tid, m_esp, ium, opz)
   End Function

   Public Sub TestoSimbolo(ByVal ium As Integer, ByVal opz As OpzTestoSimbolo, ByVal ft As IFormattaTestoMisura)
      TestoSimboloDaIndice(m_dim, m_tid, m_esp, ium, opz, ft)
   End Sub

   Public Function TestoNumero(ByVal val As Double, ByVal ium As Integer, ByVal opz As OpzTestoNumero) As String
      Return TestoNumeroDaIndice(val, m_dim, m_tid, m_esp, ium, opz)
   End Function

   Public Sub TestoNumero(ByVal val As Double, ByVal ium As Integer, ByVal opz As OpzTestoNumero, ByVal ft As IFormattaTestoMisura)
      TestoNumeroDaIndice(val, m_dim, m_tid, m_esp, ium, opz, ft)
   End Sub

   Public Function TestoMisura(ByVal val As Double, ByVal ium As Integer, ByVal opz As OpzTesto) As String
      Return TestoMisuraDaIndice(val, m_dim, m_tid, m_esp, ium, opz)
   End Function

   Public Sub TestoMisura(ByVal val As Double, ByVal ium As Integer, ByVal opz As OpzTesto, ByVal ft As IFormattaTestoMisura)
      TestoMisuraDaIndice(val, m_dim, m_tid, m_esp, ium, opz, ft)
   End Sub

   ''' <summary>
   ''' The interface method is private so that callers normally get the typed Clone below.
   ''' </summary>
   Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Clone()
   End Function

   ''' <summary>
   ''' A member-wise copy is enough here, because every field is a String, an enum or a Double.
   ''' </summary>
   Public Function Clone() As UMisGrandezza
      Return CType(Me.MemberwiseClone(), UMisGrandezza)
   End Function

   ''' <summary>
   ''' All four fields must match, including the name, and the exponent is compared as an exact
   ''' Double.
   ''' </summary>
   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If (Not TypeOf (obj) Is UMisGrandezza) Then Return False
      Dim a As UMisGrandezza = CType(obj, UMisGrandezza)
      If m_nome <> a.m_nome Then Return False
      If m_dim <> a.m_dim Then Return False
      If m_tid <> a.m_tid Then Return False
      If m_esp <> a.m_esp Then Return False
      Return True
   End Function

   ''' <summary>
   ''' Handles Nothing on the left; Nothing on the right with a non-null left reaches Equals, which
   ''' returns False.
   ''' </summary>
   Public Overloads Shared Operator =(ByVal a As UMisGrandezza, ByVal b As UMisGrandezza) As Boolean
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
   End Operator

   Public Overloads Shared Operator <>(ByVal a As UMisGrandezza, ByVal b As UMisGrandezza) As Boolean
      Return Not (a = b)
   End Operator

#End Region

End Class

''' <summary>
''' As an ExpandableObjectConverter it shows Nome, Dimensione, TipoDimensione and Esponente as child
''' rows in a property grid.
''' </summary>
Public NotInheritable Class UMisGrandezzaConverter
   Inherits ExpandableObjectConverter

   ''' <summary>
   ''' The quantity's properties are read-only, so an edited child value can only take effect by
   ''' rebuilding the whole instance through CreateInstance.
   ''' </summary>
   Public Overrides Function GetCreateInstanceSupported(ByVal context As ITypeDescriptorContext) As Boolean
      Return True
   End Function

   ''' <summary>
   ''' The dictionary keys are the property names; each entry is cast to the type the four-argument
   ''' constructor expects.
   ''' </summary>
   Public Overrides Function CreateInstance(ByVal context As ITypeDescriptorContext, ByVal propertyValues As System.Collections.IDictionary) As Object
      Return New UMisGrandezza( _
                     CType(propertyValues("Nome"), String), _
                     CType(propertyValues("Dimensione"), Dimensione), _
                     CType(propertyValues("TipoDimensione"), TipoDimensione), _
                     CType(propertyValues("Esponente"), Double))
   End Function

   ''' <summary>
   ''' Accepting String is what lets the grid take typed text through ConvertFrom.
   ''' </summary>
   Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
      If (sourceType Is GetType(String)) Then Return True
      Return MyBase.CanConvertFrom(context, sourceType)
   End Function

   Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
      ' InstanceDescriptor support lets designer serialization write the value as a constructor
      ' call.
      If (destinationType Is GetType(InstanceDescriptor)) Then Return True
      Return MyBase.CanConvertTo(context, destinationType)
   End Function

   ''' <summary>
   ''' Parses text in the form "name; dimension; type; exponent". For example "L; Lunghezza;
   ''' Inversa; 2" splits on ';' into four parts, each trimmed, and gives name "L", dimension
   ''' Lunghezza, type Inversa and exponent 2. Parts after the fourth are ignored.
   ''' </summary>
   Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal info As System.Globalization.CultureInfo, ByVal value As Object) As Object
      If (TypeOf (value) Is String) Then
         Try
            Dim s As String = CType(value, String)
            Dim parts As String() = s.Split(";"c)
            Dim i As New UMisGrandezza( _
            CType(parts(0).Trim(), String), _
            CType(System.Enum.Parse(GetType(Dimensione), parts(1).Trim()), Dimensione), _
            CType(System.Enum.Parse(GetType(TipoDimensione), parts(2).Trim()), TipoDimensione), _
            CType(Double.Parse(parts(3).Trim(), info.NumberFormat), Double))
            Return i
         Catch ex As Exception
            ' Any failure, such as fewer than four parts, an unknown enum name or a bad number, is
            ' turned into this single ArgumentException and the original exception is dropped.
            Throw New ArgumentException("The arguments were not valid.")
         End Try
      End If
      Return MyBase.ConvertFrom(context, info, value)
   End Function

   ''' <summary>
   ''' The string form uses the "; " separator, whose spaces ConvertFrom removes with Trim.
   ''' </summary>
   Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
      If (TypeOf (value) Is UMisGrandezza) Then

         If (destinationType Is GetType(String)) Then
            Dim i As UMisGrandezza = CType(value, UMisGrandezza)
            Return String.Format("{0}; {1}; {2}; {3}", _
                                 i.Nome, _
                                 CType(i.Dimensione, System.Enum).ToString(), _
                                 CType(i.TipoDimensione, System.Enum).ToString(), _
                                 i.Esponente.ToString())
         End If

         If (destinationType Is GetType(InstanceDescriptor)) Then
            Dim i As UMisGrandezza = CType(value, UMisGrandezza)
            ' VB array bounds are upper indices, so these arrays have four slots. The types in ct
            ' must match the constructor's signature exactly, or GetConstructor finds nothing.
            Dim p(3) As Object
            Dim ct(3) As Type
            ct(0) = GetType(String)
            p(0) = i.Nome
            ct(1) = GetType(Dimensione)
            p(1) = i.Dimensione
            ct(2) = GetType(TipoDimensione)
            p(2) = i.TipoDimensione
            ct(3) = GetType(Double)
            p(3) = i.Esponente
            Dim ctor As ConstructorInfo = GetType(UMisGrandezza).GetConstructor(ct)
            Return New InstanceDescriptor(ctor, p)
         End If

      End If

      ' All other values and target types are left to ExpandableObjectConverter.
      Return MyBase.ConvertTo(context, culture, value, destinationType)
   End Function

End Class

''' <summary>
''' Classe che rappresenta una misura.
''' </summary>
<Serializable()> _
Public NotInheritable Class UMisMisura
   Implements ICloneable
   Implements IComparable
   Implements IFormattable

#Region "Dichiarazioni"

   ''' <summary>
   ''' m_val always holds the value in the base unit; m_ium only selects the unit used to read,
   ''' write and display it.
   ''' </summary>
   Dim m_val As Double = 0
   ''' <summary>
   ''' A new measure starts with a quantity from the parameterless constructor, whose dimension is
   ''' Nessuna.
   ''' </summary>
   Dim m_gr As New UMisGrandezza
   Dim m_ium As Integer = 0

#End Region

#Region "Costruzione/Inizializzazione"

   Public Sub New()
      ' Niente
   End Sub

   ''' <summary>
   ''' The quantity is cloned, so the measure does not hold the caller's instance. Unlike the
   ''' IndiceUnita setter, ium is stored without a range check.
   ''' </summary>
   Public Sub New(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal ium As Integer)
      m_val = val
      m_gr = gr.Clone()
      m_ium = ium
   End Sub

#End Region

#Region "Proprietà"

   Public Property ValoreBase() As Double
      Get
         Return m_val
      End Get
      Set(ByVal value As Double)
         m_val = value
      End Set
   End Property

   ''' <summary>
   ''' Reading converts the stored base value into the selected unit each time, and writing converts
   ''' back, so changing IndiceUnita changes what ValoreUnita returns but never ValoreBase.
   ''' </summary>
   Public Property ValoreUnita() As Double
      Get
         Return m_gr.ValoreUnita(m_val, m_ium)
      End Get
      Set(ByVal value As Double)
         m_val = m_gr.ValoreBase(value, m_ium)
      End Set
   End Property

   ''' <summary>
   ''' The setter stores the given instance without cloning, unlike the constructor. When the
   ''' dimension changes, the unit index goes back to 0, because indices refer to that dimension's
   ''' own unit list. The base value is kept as it is.
   ''' </summary>
   Public Property Grandezza() As UMisGrandezza
      Get
         Return m_gr
      End Get
      Set(ByVal value As UMisGrandezza)
         If Not m_gr.Equals(value) Then
            If (m_gr.Dimensione <> value.Dimensione) Then
               m_ium = 0
            End If
            m_gr = value
         End If
      End Set
   End Property

   ''' <summary>
   ''' An out-of-range index falls back to 0 rather than failing. For example, with three units,
   ''' setting 5 or -1 gives index 0, while 2 is kept.
   ''' </summary>
   Public Property IndiceUnita() As Integer
      Get
         Return m_ium
      End Get
      Set(ByVal value As Integer)
         If m_ium <> value Then
            If value >= 0 And value < m_gr.NumeroUnita Then
               m_ium = value
            Else
               m_ium = 0
            End If
         End If
      End Set
   End Property

   Public ReadOnly Property NumeroUnita() As Integer
      Get
         Return m_gr.NumeroUnita
      End Get
   End Property

   ''' <summary>
   ''' The symbol of the currently selected unit, taken from the quantity.
   ''' </summary>
   Public ReadOnly Property Simbolo() As String
      Get
         Return m_gr.Simbolo(m_ium)
      End Get
   End Property

#End Region

#Region "Metodi"

   Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Clone()
   End Function

   ''' <summary>
   ''' The copy is shallow, so the copy and the original share one UMisGrandezza instance. The
   ''' Grandezza setter replaces that reference and does not modify the shared object.
   ''' </summary>
   Public Function Clone() As UMisMisura
      Return CType(Me.MemberwiseClone(), UMisMisura)
   End Function

   ''' <summary>
   ''' Measures of different quantities are ordered by a culture-sensitive comparison of their
   ''' current symbols. Measures of the same quantity are ordered by base value whatever their unit
   ''' index, so one value shown in two units compares as 0. An argument that is not a UMisMisura
   ''' makes the cast throw.
   ''' </summary>
   Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
      If obj Is Nothing Then Return 1
      Dim a As UMisMisura = CType(obj, UMisMisura)
      If Not m_gr.Equals(a.m_gr) Then
         Return String.Compare(Simbolo, a.Simbolo)
      Else
         If m_val < a.m_val Then
            Return -1
         ElseIf m_val > a.m_val Then
            Return 1
         Else
            Return 0
         End If
      End If
   End Function

   ''' <summary>
   ''' Unlike CompareTo, this also requires the same unit index, so equal base values shown in
   ''' different units are not equal.
   ''' </summary>
   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If (Not TypeOf (obj) Is UMisMisura) Then Return False
      Dim a As UMisMisura = CType(obj, UMisMisura)
      If Not m_gr.Equals(a.m_gr) Then Return False
      If m_ium <> a.m_ium Then Return False
      If m_val <> a.m_val Then Return False
      Return True
   End Function

   Public Overrides Function ToString() As String
      ' No format provider is passed, so the number uses the current culture.
      Dim s As String = m_gr.Simbolo(m_ium)
      If s.Length > 0 Then
         ' This prints the value in the selected unit, with the symbol of that unit in
         ' brackets. When the symbol is empty, only the number is returned.
         Return ValoreUnita.ToString() & "[" & s & "]"
      Else
         Return ValoreUnita.ToString()
      End If
   End Function

   Public Overloads Function ToString(ByVal format As String, ByVal formatProvider As IFormatProvider) As String Implements IFormattable.ToString
      ' A null or empty format falls back to the plain ToString and ignores the provider.
      If (format Is Nothing) OrElse (format = "") Then Return Me.ToString()
      ' v is replaced before Y, so a "v" inside the unit symbol is left as it is. Both letters are
      ' case-sensitive, and every occurrence is replaced. For example, "v Y" with a value of 2.5 in
      ' the selected unit gives "2.5 " followed by the symbol.
      Return Replace(Replace(format, "v", ValoreUnita.ToString(formatProvider)), _
                     "Y", _
                     m_gr.Simbolo(m_ium))

   End Function
   ''' <summary>
   ''' The base value and unit index are passed as they are, and the quantity's TestoMisura does the
   ''' conversion and formatting.
   ''' </summary>
   Public Overloads Function ToString(ByVal opz As OpzTesto) As String
      Return m_gr.TestoMisura(m_val, m_ium, opz)
   End Function
   ''' <summary>
   ''' This Sub overload shares the ToString name but writes the text to the formatter instead of
   ''' returning it.
   ''' </summary>
   Public Overloads Sub ToString(ByVal opz As OpzTesto, ByVal ft As IFormattaTestoMisura)
      m_gr.TestoMisura(m_val, m_ium, opz, ft)
   End Sub
#End Region

End Class
