' Defines the option objects that steer how a measurement is turned into text. OpzTestoNumero
' holds the rounding choice and its limits, OpzTestoSimbolo holds the brackets around the unit
' symbol, and OpzTesto combines one of each with a flag and a separator; TestoMisuraDaIndice reads
' them in that order. Each class has an ExpandableObjectConverter so a property grid can show it
' as editable subproperties and rebuild it through CreateInstance. Each converter can also
' describe the object as an InstanceDescriptor, a call to a public constructor whose parameter
' types match the list it builds. The number and symbol options also convert to and from a
' semicolon-separated string.
Option Strict On
Option Explicit On

Imports System.ComponentModel

Partial Public Module UMis

    ''' <summary>
    ''' Opzioni di rappresentazione del numero
    ''' </summary>
    <Serializable(), TypeConverter(GetType(OpzTestoNumeroConverter))> _
    Public NotInheritable Class OpzTestoNumero
        Implements ICloneable

        ''' <summary>
        ''' Defaults: round to the preferred unit, 2 decimals, 6 significant digits, base order -1
        ''' and preferred order 0. These match the DefaultValue attributes below and the
        ''' Reset/ShouldSerialize pair for Arrotondamento.
        ''' </summary>
        Public Sub New()
            m_mar = MetodoArrotondamento.UnitaPredefinito
            m_nde = 2
            m_ncs = 6
            m_ogb = -1
            m_ogp = 0
        End Sub

        ''' <summary>
        ''' Constructors write the fields directly, so the clamping done by the property setters is
        ''' not applied. This overload always leaves OrdinePredefinito at 0, and it is the one the
        ''' OpzTesto constructors use.
        ''' </summary>
        Public Sub New(ByVal mar As MetodoArrotondamento, ByVal nde As Int32, ByVal ncs As Int32, ByVal ogb As Int32)
            m_mar = mar
            m_nde = nde
            m_ncs = ncs
            m_ogb = ogb
            m_ogp = 0
        End Sub

        ''' <summary>
        ''' This five-parameter overload is the target of both CreateInstance and the
        ''' InstanceDescriptor in OpzTestoNumeroConverter. Its parameter types must stay equal to
        ''' the argts list built there.
        ''' </summary>
        Public Sub New(ByVal mar As MetodoArrotondamento, ByVal nde As Int32, ByVal ncs As Int32, ByVal ogb As Int32, ByVal ogp As Int32)
            m_mar = mar
            m_nde = nde
            m_ncs = ncs
            m_ogb = ogb
            m_ogp = ogp
        End Sub

        ''' <summary>
        ''' Da utilizzare al posto del oggetto condiviso per la proprietà <see cref="Predefinito"/>
        ''' </summary>
        Public Shared ReadOnly Property Predefinito() As OpzTestoNumero
            Get
                ' A new object is built on every read, so a caller can change the result without
                ' affecting any other user of the defaults.
                Return New OpzTestoNumero
            End Get
        End Property

        ''' <summary>
        ''' Rounding method chosen by TestoNumeroDaIndice's Select Case. Any value not listed there,
        ''' including Nessuno and its alias Normale, prints the converted value unrounded.
        ''' </summary>
        Private m_mar As MetodoArrotondamento
        <Category("MideVan"), Description("Metodo di arrotondamento per la rappresentazione del valore")> _
        Public Property Arrotondamento() As MetodoArrotondamento
            Get
                Return m_mar
            End Get
            Set(ByVal value As MetodoArrotondamento)
                m_mar = value
            End Set
        End Property
        ''' <summary>
        ''' Together with ShouldSerializeArrotondamento, this stands in for a DefaultValue attribute
        ''' on the enum property.
        ''' </summary>
        Friend Sub ResetArrotondamento()
            m_mar = MetodoArrotondamento.UnitaPredefinito
        End Sub
        ''' <summary>
        ''' Returns True only when the method differs from UnitaPredefinito, so the default value is
        ''' not written out.
        ''' </summary>
        Friend Function ShouldSerializeArrotondamento() As Boolean
            Return Not (m_mar = MetodoArrotondamento.UnitaPredefinito)
        End Function

        ''' <summary>
        ''' Used as the precision of the "N" format in the Decimali rounding case. The setter clamps
        ''' to 0..10, so 15 is stored as 10 and -3 as 0.
        ''' </summary>
        Private m_nde As Int32
        <Category("MideVan"), Description("Numero di decimali con cui è rappresentato il valore"), DefaultValue(2)> _
        Public Property Decimali() As Int32
            Get
                Return m_nde
            End Get
            Set(ByVal value As Int32)
                value = Math.Max(value, 0)
                value = Math.Min(value, 10)
                m_nde = value
            End Set
        End Property

        ''' <summary>
        ''' The setter clamps to 2..16. TestoNumeroDaIndice uses it to find the power of ten of the
        ''' last kept digit: for 123456789 with 6 digits that power is 8 - 6 + 1 = 3.
        ''' </summary>
        Private m_ncs As Int32
        <Category("MideVan"), Description("Numero di cifre significative a cui è arrotondato il valore"), DefaultValue(6)> _
        Public Property CifreSignificative() As Int32
            Get
                Return m_ncs
            End Get
            Set(ByVal value As Int32)
                value = Math.Max(value, 2)
                value = Math.Min(value, 16)
                m_ncs = value
            End Set
        End Property

        ''' <summary>
        ''' Clamped to -10..10. In the UnitaBase case the rounding step starts as 10^OrdineBase, so
        ''' the default -1 gives 0.1 before conversion to the current unit and snapping to a power
        ''' of ten.
        ''' </summary>
        Private m_ogb As Int32
        <Category("MideVan"), Description("Ordine di grandezza nell'unità base a cui è arrotondato il valore"), DefaultValue(-1)> _
        Public Property OrdineBase() As Int32
            Get
                Return m_ogb
            End Get
            Set(ByVal value As Int32)
                value = Math.Max(value, -10)
                value = Math.Min(value, 10)
                m_ogb = value
            End Set
        End Property

        ''' <summary>
        ''' Clamped to -10..10. In the UnitaPredefinito case this value is added to
        ''' OrdineUnitaPredefinita(di) before raising 10 to that power. With 0 the step is the
        ''' preferred unit's own order.
        ''' </summary>
        Private m_ogp As Int32
        <Category("MideVan"), Description("Ordine di grandezza nell'unità predefinita a cui è arrotondato il valore"), DefaultValue(0)> _
        Public Property OrdinePredefinito() As Int32
            Get
                Return m_ogp
            End Get
            Set(ByVal value As Int32)
                value = Math.Max(value, -10)
                value = Math.Min(value, 10)
                m_ogp = value
            End Set
        End Property

        ''' <summary>
        ''' The private explicit ICloneable member forwards to the typed Clone, so both paths give
        ''' the same copy.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>
        ''' A shallow copy is a full copy here, because every field is an enum or an Int32.
        ''' </summary>
        Public Shadows Function Clone() As OpzTestoNumero
            Return DirectCast(Me.MemberwiseClone(), OpzTestoNumero)
        End Function

        ''' <summary>
        ''' Compares all five fields. Nothing and objects of any other type give False.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim oon As OpzTestoNumero
            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is OpzTestoNumero) Then Return False
            oon = DirectCast(obj, OpzTestoNumero)
            If Not (Me.m_mar = oon.m_mar) Then Return False
            If Not (Me.m_nde = oon.m_nde) Then Return False
            If Not (Me.m_ncs = oon.m_ncs) Then Return False
            If Not (Me.m_ogb = oon.m_ogb) Then Return False
            If Not (Me.m_ogp = oon.m_ogp) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Metodi di arrotondamento per rappresentazione numero
        ''' </summary>
        <Serializable()> _
        Public Enum MetodoArrotondamento
            ''' <summary>
            ''' Non eseguire arrotondamenti
            ''' </summary>
            Nessuno = 0
            ''' <summary>
            ''' Arrotonda il numero ad un dato numero di cifre decimali
            ''' </summary>
            Decimali = 1
            ''' <summary>
            ''' Arrotonda il numero ad un dato numero di cifre
            ''' significative
            ''' </summary>
            CifreSignificative = 2
            ''' <summary>
            ''' Arrotonda il numero ad un dato ordine nell'unita base
            ''' </summary>
            UnitaBase = 3
            ''' <summary>
            ''' Arrotonda il numero ad un dato ordine nell'unita predefinita
            ''' </summary>
            UnitaPredefinito = 4
            ''' <summary>
            ''' Valore mostrato com'è, senza arrotondamenti (dati già arrotondati dal codice o dati
            ''' dall'utente): come Nessuno
            ''' </summary>
            Normale = Nessuno
        End Enum
    End Class

    ''' <summary>
    ''' Lets a property grid expand OpzTestoNumero into its five subproperties, edit it as one line
    ''' of text, and have a designer write it as a constructor call.
    ''' </summary>
    Public NotInheritable Class OpzTestoNumeroConverter
        Inherits ExpandableObjectConverter

        ''' <summary>
        ''' Returning True tells the grid to build a new object through CreateInstance whenever a
        ''' subproperty changes, instead of changing the existing one.
        ''' </summary>
        Public Overrides Function GetCreateInstanceSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function
        ''' <summary>
        ''' The dictionary keys are the property names. Values go through the five-parameter
        ''' constructor, so they skip the setters' clamping.
        ''' </summary>
        Public Overrides Function CreateInstance(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal propertyValues As System.Collections.IDictionary) As Object
            Return New OpzTestoNumero( _
                CType(propertyValues.Item("Arrotondamento"), OpzTestoNumero.MetodoArrotondamento), _
                CInt(propertyValues.Item("Decimali")), _
                CInt(propertyValues.Item("CifreSignificative")), _
                CInt(propertyValues.Item("OrdineBase")), _
                CInt(propertyValues.Item("OrdinePredefinito")))
        End Function

        ''' <summary>
        ''' Strings are accepted so the collapsed grid line can be typed directly. Other sources go
        ''' to the base converter.
        ''' </summary>
        Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
            If sourceType Is GetType(String) Then
                Return True
            End If
            Return MyBase.CanConvertFrom(context, sourceType)
        End Function

        ''' <summary>
        ''' An InstanceDescriptor is offered so designer code can recreate the object by calling its
        ''' constructor. Conversion to string is left to the base answer.
        ''' </summary>
        Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
            ' Always return True if the destination type is InstanceDescriptor...
            If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                Return True
            End If
            Return MyBase.CanConvertTo(context, destinationType)
        End Function

        ''' <summary>
        ''' Parses the form produced by ConvertTo, for example "UnitaBase; 2; 6; -1; 0". The method
        ''' name goes through Enum.Parse and the four numbers through CInt. Parts after the fifth
        ''' are ignored.
        ''' </summary>
        Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal info As System.Globalization.CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then
                Dim arr As String()
                Dim s As String
                Try
                    ' The value is [p1]; [p2]; [p3]; [p4]; [p5].
                    s = CStr(value)
                    ' Splitting on ";" alone and trimming each part means spaces around the
                    ' separators are optional. Fewer than five parts makes arr(4) throw, and the
                    ' Catch turns that into the ArgumentException below.
                    arr = s.Split(New Char() {";"c})
                    Return New OpzTestoNumero( _
                        CType([Enum].Parse(GetType(OpzTestoNumero.MetodoArrotondamento), arr(0).Trim()), OpzTestoNumero.MetodoArrotondamento), _
                        CInt(arr(1).Trim()), CInt(arr(2).Trim()), _
                        CInt(arr(3).Trim()), CInt(arr(4).Trim()))

                Catch ex As Exception
                    ' Errors are handled below.
                End Try
                ' This condition will occur if the above conversion
                ' fails for any reason.
                Throw New ArgumentException( _
                    "The arguments were not valid.")
            End If
            ' Non-string values are handled entirely by the base converter.
            Return MyBase.ConvertFrom(context, info, value)
        End Function

        ''' <summary>
        ''' The string form lists the fields in constructor order, with "; " between them. The
        ''' defaults give "UnitaPredefinito; 2; 6; -1; 0", which ConvertFrom reads back.
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
            If TypeOf value Is OpzTestoNumero Then
                If destinationType Is GetType(String) Then
                    Dim oc As OpzTestoNumero = DirectCast(value, OpzTestoNumero)
                    Return String.Format("{0}; {1}; {2}; {3}; {4}", _
                        oc.Arrotondamento.ToString(), _
                        oc.Decimali.ToString(), oc.CifreSignificative.ToString(), _
                        oc.OrdineBase.ToString(), oc.OrdinePredefinito.ToString())
                End If

                ' Builds the argument types and values for the five-parameter constructor, in its
                ' parameter order, so a designer can emit a call to it.
                If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                    Dim oc As OpzTestoNumero = DirectCast(value, OpzTestoNumero)
                    Dim cp As System.Reflection.ConstructorInfo
                    Dim argvs(4) As Object
                    Dim argts(4) As System.Type
                    argts(0) = GetType(OpzTestoNumero.MetodoArrotondamento) : argvs(0) = oc.Arrotondamento
                    argts(1) = GetType(Int32) : argvs(1) = oc.Decimali
                    argts(2) = GetType(Int32) : argvs(2) = oc.CifreSignificative
                    argts(3) = GetType(Int32) : argvs(3) = oc.OrdineBase
                    argts(4) = GetType(Int32) : argvs(4) = oc.OrdinePredefinito
                    ' GetConstructor matches the exact types in argts. This list and the
                    ' constructor signature must change together.
                    cp = GetType(OpzTestoNumero).GetConstructor(argts)

                    Return New System.ComponentModel.Design.Serialization.InstanceDescriptor(cp, argvs)
                End If
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

    ''' <summary>
    ''' Opzioni di rappresentazione del simbolo
    ''' </summary>
    <Serializable(), TypeConverter(GetType(OpzTestoSimboloConverter))> _
    Public NotInheritable Class OpzTestoSimbolo
        Implements ICloneable

        ''' <summary>
        ''' Da utilizzare al posto del oggetto condiviso per la proprietà <see cref="Predefinito"/>
        ''' </summary>
        Public Shared ReadOnly Property Predefinito() As OpzTestoSimbolo
            Get
                ' A new object on every read, like OpzTestoNumero.Predefinito.
                Return New OpzTestoSimbolo
            End Get
        End Property

        ''' <summary>
        ''' Default brackets are "[" and "]", as in the DefaultValue attributes.
        ''' </summary>
        Public Sub New()
            m_sipap = "["
            m_sipch = "]"
        End Sub

        ''' <summary>
        ''' Stores both strings as given, with no check for Nothing or empty.
        ''' </summary>
        Public Sub New(ByVal pap As String, ByVal pch As String)
            m_sipap = pap
            m_sipch = pch
        End Sub

        ''' <summary>
        ''' Text written before the symbol.
        ''' </summary>
        Private m_sipap As String
        <Category("MideVan"), Description("Parentesi di apertura prima del simbolo"), DefaultValue("[")> _
        Public Property ParentesiApri() As String
            Get
                Return m_sipap
            End Get
            Set(ByVal value As String)
                m_sipap = value
            End Set
        End Property

        ''' <summary>
        ''' Text written after the symbol.
        ''' </summary>
        Private m_sipch As String
        <Category("MideVan"), Description("Parentesi di chiusura dopo il simbolo"), DefaultValue("]")> _
        Public Property ParentesiChiudi() As String
            Get
                Return m_sipch
            End Get
            Set(ByVal value As String)
                m_sipch = value
            End Set
        End Property

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>
        ''' A shallow copy is enough, because the only fields are strings, which cannot be changed
        ''' in place.
        ''' </summary>
        Public Shadows Function Clone() As OpzTestoSimbolo
            Return DirectCast(Me.MemberwiseClone(), OpzTestoSimbolo)
        End Function

        ''' <summary>
        ''' Uses VB string "=", under which Nothing and an empty string compare as equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim oos As OpzTestoSimbolo
            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is OpzTestoSimbolo) Then Return False
            oos = DirectCast(obj, OpzTestoSimbolo)
            If Not Me.m_sipap = oos.m_sipap Then Return False
            If Not Me.m_sipch = oos.m_sipch Then Return False
            Return True
        End Function
    End Class

    ''' <summary>
    ''' The same grid and designer support as OpzTestoNumeroConverter, for the two bracket strings.
    ''' </summary>
    Public NotInheritable Class OpzTestoSimboloConverter
        Inherits ExpandableObjectConverter

        Public Overrides Function GetCreateInstanceSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function
        ''' <summary>
        ''' Rebuilds the object from the two subproperty values edited in the grid.
        ''' </summary>
        Public Overrides Function CreateInstance(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal propertyValues As System.Collections.IDictionary) As Object
            Return New OpzTestoSimbolo( _
                CStr(propertyValues.Item("ParentesiApri")), _
                CStr(propertyValues.Item("ParentesiChiudi")))
        End Function

        Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
            If sourceType Is GetType(String) Then
                Return True
            End If
            Return MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
            ' Always return True if the destination type is InstanceDescriptor...
            If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                Return True
            End If
            Return MyBase.CanConvertTo(context, destinationType)
        End Function

        ''' <summary>
        ''' Reads "open;close". Both parts are trimmed, so "( ; )" gives "(" and ")". A string with
        ''' no ";" fails at arr(1) and ends in the ArgumentException below.
        ''' </summary>
        Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal info As System.Globalization.CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then
                Dim arr As String()
                Dim s As String
                Try
                    ' The value is [p1]; [p2];.
                    s = CStr(value)
                    arr = s.Split(New Char() {";"c})
                    Return New OpzTestoSimbolo(arr(0).Trim(), arr(1).Trim())

                Catch
                    ' Errors are handled below.
                End Try
                ' This condition will occur if the above conversion
                ' fails for any reason.
                Throw New ArgumentException( _
                    "The arguments were not valid.")
            End If
            Return MyBase.ConvertFrom(context, info, value)
        End Function

        ''' <summary>
        ''' Writes the two brackets joined by ";" with no spaces. The defaults give "[;]".
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
            If TypeOf value Is OpzTestoSimbolo Then
                If destinationType Is GetType(String) Then
                    Dim oc As OpzTestoSimbolo = DirectCast(value, OpzTestoSimbolo)
                    Return String.Format("{0};{1}", oc.ParentesiApri, oc.ParentesiChiudi)
                End If

                ' Describes the object as a call to the two-string constructor.
                If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                    Dim oc As OpzTestoSimbolo = DirectCast(value, OpzTestoSimbolo)
                    Dim cp As System.Reflection.ConstructorInfo
                    Dim argvs(1) As Object
                    Dim argts(1) As System.Type
                    argts(0) = GetType(String) : argvs(0) = oc.ParentesiApri
                    argts(1) = GetType(String) : argvs(1) = oc.ParentesiChiudi
                    cp = GetType(OpzTestoSimbolo).GetConstructor(argts)
                    Return New System.ComponentModel.Design.Serialization.InstanceDescriptor(cp, argvs)
                End If
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

    ''' <summary>
    ''' Opzioni di rappresentazione della misura
    ''' </summary>
    <Serializable(), TypeConverter(GetType(OpzTestoConverter))> _
    Public NotInheritable Class OpzTesto
        Implements ICloneable

        ''' <summary>
        ''' Da utilizzare al posto del oggetto condiviso per la proprietà <see cref="Predefinito"/>
        ''' </summary>
        Public Shared ReadOnly Property Predefinito() As OpzTesto
            Get
                ' A new object on every read, so the change made by PredefinitoSenzaSimbolo never
                ' touches other callers.
                Return New OpzTesto
            End Get
        End Property

        ''' <summary>
        ''' Da utilizzare al posto del oggetto condiviso per la proprietà <see cref="PredefinitoSenzaSimbolo"/>
        ''' </summary>
        Public Shared ReadOnly Property PredefinitoSenzaSimbolo() As OpzTesto
            Get
                ' Starts from fresh defaults and turns off the symbol, so TestoMisuraDaIndice
                ' writes only the number.
                Dim oz As OpzTesto = OpzTesto.Predefinito
                oz.UsaSimbolo = False
                Return oz
            End Get
        End Property

        ''' <summary>
        ''' Default text is the number, a single space, then the bracketed symbol.
        ''' </summary>
        Public Sub New()
            m_nuo = New OpzTestoNumero
            m_sio = New OpzTestoSimbolo
            m_siu = True
            m_sis = " "
        End Sub

        ''' <summary>
        ''' The symbol is always shown here, with default brackets and a single-space separator.
        ''' OrdinePredefinito stays 0.
        ''' </summary>
        Public Sub New(ByVal mar As OpzTestoNumero.MetodoArrotondamento, ByVal nde As Int32, ByVal ncs As Int32, ByVal ogb As Int32)
            m_nuo = New OpzTestoNumero(mar, nde, ncs, ogb)
            m_sio = New OpzTestoSimbolo
            m_siu = True
            m_sis = " "
        End Sub

        ''' <summary>
        ''' Like the four-parameter overload, but the caller chooses the separator and both
        ''' brackets.
        ''' </summary>
        Public Sub New(ByVal mar As OpzTestoNumero.MetodoArrotondamento, ByVal nde As Int32, ByVal ncs As Int32, ByVal ogb As Int32, _
                       ByVal sisep As String, ByVal sipap As String, ByVal sipch As String)
            m_nuo = New OpzTestoNumero(mar, nde, ncs, ogb)
            m_sio = New OpzTestoSimbolo(sipap, sipch)
            m_siu = True
            m_sis = sisep
        End Sub

        ''' <summary>
        ''' Keeps the passed option objects by reference without copying them. Later changes to otn
        ''' or ots show up in this instance until Clone is used.
        ''' </summary>
        Public Sub New(ByVal otn As OpzTestoNumero, ByVal ots As OpzTestoSimbolo, ByVal siu As Boolean, ByVal sis As String)
            m_nuo = otn
            m_sio = ots
            m_siu = siu
            m_sis = sis
        End Sub

        ''' <summary>
        ''' Passed unchanged to TestoNumeroDaIndice to format the numeric part.
        ''' </summary>
        Private m_nuo As OpzTestoNumero
        Public Property OpzioniNumero() As OpzTestoNumero
            Get
                Return m_nuo
            End Get
            Set(ByVal value As OpzTestoNumero)
                m_nuo = value
            End Set
        End Property

        ''' <summary>
        ''' Passed to TestoSimboloDaIndice for the symbol part.
        ''' </summary>
        Private m_sio As OpzTestoSimbolo
        Public Property OpzioniSimbolo() As OpzTestoSimbolo
            Get
                Return m_sio
            End Get
            Set(ByVal value As OpzTestoSimbolo)
                m_sio = value
            End Set
        End Property

        ''' <summary>
        ''' When False, TestoMisuraDaIndice writes neither Separatore nor the symbol.
        ''' </summary>
        Private m_siu As Boolean
        Public Property UsaSimbolo() As Boolean
            Get
                Return m_siu
            End Get
            Set(ByVal value As Boolean)
                m_siu = value
            End Set
        End Property

        ''' <summary>
        ''' Written between the number and the symbol, and only when UsaSimbolo is True.
        ''' </summary>
        Private m_sis As String
        Public Property Separatore() As String
            Get
                Return m_sis
            End Get
            Set(ByVal value As String)
                m_sis = value
            End Set
        End Property

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.Clone()
        End Function

        ''' <summary>
        ''' Clones both nested option objects so the copy shares no mutable state with the original.
        ''' Both must be non-null, or the Clone calls throw.
        ''' </summary>
        Public Shadows Function Clone() As OpzTesto
            Dim ot As OpzTesto = DirectCast(Me.MemberwiseClone(), OpzTesto)
            ot.m_nuo = Me.m_nuo.Clone()
            ot.m_sio = Me.m_sio.Clone()
            Return ot
        End Function

        ''' <summary>
        ''' Nested options are compared with their own Equals, and the separator with VB string "=".
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim oot As OpzTesto
            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is OpzTesto) Then Return False
            oot = DirectCast(obj, OpzTesto)
            If Not (Me.m_nuo.Equals(oot.m_nuo)) Then Return False
            If Not (Me.m_sio.Equals(oot.m_sio)) Then Return False
            If Not (Me.m_siu = oot.m_siu) Then Return False
            If Not (Me.m_sis = oot.m_sis) Then Return False
            Return True
        End Function
    End Class

    ''' <summary>
    ''' OpzTesto has no text form. It is edited through its four subproperties and described to
    ''' designers as a constructor call.
    ''' </summary>
    Public NotInheritable Class OpzTestoConverter
        Inherits ExpandableObjectConverter

        Public Overrides Function GetCreateInstanceSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function
        ''' <summary>
        ''' The nested objects come back from the grid as objects and are cast to their exact types.
        ''' </summary>
        Public Overrides Function CreateInstance(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal propertyValues As System.Collections.IDictionary) As Object
            Return New OpzTesto( _
                DirectCast(propertyValues.Item("OpzioniNumero"), OpzTestoNumero), _
                DirectCast(propertyValues.Item("OpzioniSimbolo"), OpzTestoSimbolo), _
                CBool(propertyValues.Item("UsaSimbolo")), _
                CStr(propertyValues.Item("Separatore")))
        End Function

        Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
            ' No string form is defined for these options; they are edited through the subproperties.
            If sourceType Is GetType(String) Then
                Return False
            End If
            Return MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
            ' Always return True if the destination type is InstanceDescriptor...
            If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                Return True
            End If
            Return MyBase.CanConvertTo(context, destinationType)
        End Function

        ''' <summary>
        ''' Everything is left to the base converter, since no string form is accepted.
        ''' </summary>
        Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal info As System.Globalization.CultureInfo, ByVal value As Object) As Object
            Return MyBase.ConvertFrom(context, info, value)
        End Function

        ''' <summary>
        ''' Only the InstanceDescriptor target is handled here. Every other target, including
        ''' string, goes to the base converter.
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
            If TypeOf value Is OpzTesto Then
                If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                    Dim oc As OpzTesto = DirectCast(value, OpzTesto)
                    Dim cp As System.Reflection.ConstructorInfo
                    Dim argvs(3) As Object
                    Dim argts(3) As System.Type
                    argts(0) = GetType(OpzTestoNumero) : argvs(0) = oc.OpzioniNumero
                    argts(1) = GetType(OpzTestoSimbolo) : argvs(1) = oc.OpzioniSimbolo
                    argts(2) = GetType(Boolean) : argvs(2) = oc.UsaSimbolo
                    argts(3) = GetType(String) : argvs(3) = oc.Separatore
                    ' Looks up the four-parameter constructor. The nested option objects are
                    ' passed as arguments, and each has its own converter that can describe it as
                    ' a constructor call.
                    cp = GetType(OpzTesto).GetConstructor(argts)

                    Return New System.ComponentModel.Design.Serialization.InstanceDescriptor(cp, argvs)
                End If
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

End Module
