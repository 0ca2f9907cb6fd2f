' Two sealed classes hold the parameters of one concrete and one steel material and compute design
' values from them. A class enum switches each object between two modes. In Personalizzato mode,
' name, strength and strain are read from the stored fields. With any other class, those getters
' ignore the fields and return values looked up from the class through module functions. Derived
' quantities (Fcd, Ecm, G, Ftk, Fyd, Ftd, Epsyd, Epsud) always read the effective property values,
' so they follow the active mode. Both classes copy themselves with MemberwiseClone and compare
' field by field. DatiCls also writes itself as one XML element with attributes and reads that
' element back.
Imports System.Xml

Partial Public Module NorNTC14gen08


#Region "4.1 DEI MATERIALI"

#Region "Codice DatiCls"
    ''' <summary>
    ''' Classe che contiene i dati del calcestruzzo
    ''' </summary>
    Public NotInheritable Class DatiCls
        Implements IXmlConvertibile
        Implements ICloneable

        ''' <summary>
        ''' Mode selector: with Personalizzato, Nome, Fck, Epsc2 and Epscu return the stored fields.
        ''' With any other value they are derived from the class, and the stored fields are kept but
        ''' stay hidden.
        ''' </summary>
        Private m_cla As ClasseCLS
        Private m_no As String
        Private m_fck As Double
        Private m_ec2 As Double
        Private m_ecu As Double
        Private m_nu As Double
        Private m_gc As Double
        Private m_acc As Double
        Private m_pv As Double

        ''' <summary>
        ''' Starts in Personalizzato mode, but loads the C20/25 values, so the object behaves like
        ''' that class while its fields remain editable.
        ''' </summary>
        Public Sub New()
            m_cla = ClasseCLS.Personalizzato
            m_no = "C20/25"
            m_fck = ClsFck(ClasseCLS.C_20_25)
            m_gc = ClsGammac
            m_acc = ClsAlfacc
            ' Depends on m_fck being assigned on the line above. Moving this step earlier would
            ' derive both strains from 0.
            m_ec2 = ClsEpsc2(m_fck)
            m_ecu = ClsEpscu(m_fck)
            m_nu = ClsNuInt
            m_pv = ClsPesoVol
        End Sub


        Public Property Classe() As ClasseCLS
            Get
                Return m_cla
            End Get
            Set(ByVal value As ClasseCLS)
                ' Changing the class does not touch the stored fields. Switching back to
                ' Personalizzato shows whatever values were stored before.
                m_cla = value
            End Set
        End Property

        Public Property Nome() As String
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato
                        Return m_no
                    Case Else
                        Return ClsNome(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                ' The setter always stores the value, even in a standard class. The value only
                ' becomes visible once the mode is Personalizzato; the same holds for the Fck,
                ' Epsc2 and Epscu setters.
                m_no = value
            End Set
        End Property

        Public Property Fck() As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato
                        Return m_fck
                    Case Else
                        Return ClsFck(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                m_fck = value
            End Set
        End Property

        Public Property Rck() As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato
                        ' No Rck field exists. In custom mode Rck is recomputed from m_fck on
                        ' every read, so it follows Fck.
                        Return ClsRck(m_fck)
                    Case Else
                        Return ClsRck(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                ' Writing Rck converts it to fck and overwrites m_fck, which changes Fck,
                ' Epsc2-dependent calculations and Fcd in custom mode. It has no visible effect in
                ' a standard class.
                m_fck = ClsFck(value)
            End Set
        End Property

        Public Property Epsc2() As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato
                        Return m_ec2
                    Case Else
                        ' Reads the Fck property rather than m_fck, so a standard class derives
                        ' its strain from the class's own fck and not from a stale stored value.
                        Return ClsEpsc2(Fck)
                End Select
            End Get
            Set(ByVal value As Double)
                m_ec2 = value
            End Set
        End Property

        Public Property Epscu() As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato
                        Return m_ecu
                    Case Else
                        Return ClsEpscu(Fck)
                End Select
            End Get
            Set(ByVal value As Double)
                m_ecu = value
            End Set
        End Property

        Public Property Nu() As Double
            Get
                ' Nu, Gammac, Alfacc and PesoVol are plain stored values and are returned
                ' unchanged in every mode.
                Return m_nu
            End Get
            Set(ByVal value As Double)
                m_nu = value
            End Set
        End Property

        Public Property Gammac() As Double
            Get
                Return m_gc
            End Get
            Set(ByVal value As Double)
                m_gc = value
            End Set
        End Property

        Public Property Alfacc() As Double
            Get
                Return m_acc
            End Get
            Set(ByVal value As Double)
                m_acc = value
            End Set
        End Property

        Public Property PesoVol() As Double
            Get
                Return m_pv
            End Get
            Set(ByVal value As Double)
                m_pv = value
            End Set
        End Property

        ''' <summary>
        ''' Funzione di calcolo della resistenza di progetto del CLS
        ''' </summary>
        ''' <returns>il valore calcolato [unita`: MPa]</returns>
        Public Function Fcd() As Double
            ' Goes through the properties, so the result follows the current mode and the stored
            ' partial and long-term factors.
            Return ClsFcd(Fck, Gammac, Alfacc)
        End Function

        ''' <summary>
        ''' Funzione di calcolo del modulo elastico medio
        ''' </summary>
        Public Function Ecm() As Double
            Return ClsEcm(Fck)
        End Function

        ''' <summary>
        ''' Funzione di calcolo del modulo di deformazione tagliante del materiale
        ''' </summary>
        Public Function G() As Double
            ' G chains Ecm(), which itself depends on Fck, with the stored Nu. A class change
            ' therefore alters G through Ecm only.
            Return AccG(Ecm(), Nu)
        End Function


#Region "Interfaccia ICloneable"
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        Public Function Clone() As DatiCls
            ' The shallow copy is independent of the source, because every field of this class is
            ' an enum, a Double or an immutable String.
            Return CType(MemberwiseClone(), DatiCls)
        End Function
#End Region


#Region "Uguaglianza"
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is DatiCls Then Return False
            Dim a As DatiCls = CType(obj, DatiCls)

            ' Compares the raw fields, not the effective property values. Two objects with the
            ' same standard class but different hidden stored fck are unequal, even though their
            ' Fck getters return the same number. Doubles are compared exactly.
            If Not m_cla = a.m_cla Then Return False
            If Not m_no = a.m_no Then Return False
            If Not m_fck = a.m_fck Then Return False
            If Not m_ec2 = a.m_ec2 Then Return False
            If Not m_ecu = a.m_ecu Then Return False
            If Not m_nu = a.m_nu Then Return False
            If Not m_gc = a.m_gc Then Return False
            If Not m_acc = a.m_acc Then Return False
            If Not m_pv = a.m_pv Then Return False

            Return True
        End Function

        Public Shared Operator =(ByVal a As DatiCls, ByVal b As DatiCls) As Boolean
            ' A Nothing left side equals only Nothing, so Nothing = Nothing is True and Nothing <>
            ' Nothing is False.
            If a Is Nothing Then Return b Is Nothing
            ' Equals returns False when b is Nothing, so a non-Nothing left side never equals
            ' Nothing.
            Return a.Equals(b)
        End Operator

        Public Shared Operator <>(ByVal a As DatiCls, ByVal b As DatiCls) As Boolean
            Return Not (a = b)
        End Operator

#End Region


#Region "Interfaccia XmlConvertibile"
        ''' <summary>
        ''' Written on output and required verbatim on input. Any other version string makes
        ''' ConvertiDaXml throw.
        ''' </summary>
        Private Const CNS_VER As String = "1.0"
        Private Const CN_MARKER As String = "NorNTC14gen08_DatiCls"
        Private Const CA_VERSIONE As String = "versione"
        Private Const CA_CLA As String = "cla"
        Private Const CA_NO As String = "no"
        Private Const CA_FCK As String = "fck"
        Private Const CA_EC2 As String = "ec2"
        Private Const CA_ECU As String = "ecu"
        Private Const CA_NU As String = "nu"
        Private Const CA_GC As String = "gc"
        Private Const CA_ACC As String = "acc"
        Private Const CA_PV As String = "pv"

        ''' <summary>
        ''' Emits a single empty element carrying all nine fields as attributes in ns_uri, with no
        ''' child content, so ConvertiDaXml can rebuild the object from attributes alone.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            '<NorNTC14gen08_DatiCls versione="1.0" cla no et .../>
            wrt.WriteStartElement(CN_MARKER, ns_uri)
            'Attributi
            wrt.WriteAttributeString(CA_VERSIONE, ns_uri, CNS_VER)
            ' The class is stored as its integer value. On reading, it is cast back without
            ' checking that the integer is a defined member.
            wrt.WriteAttributeString(CA_CLA, ns_uri, XmlConvert.ToString(CInt(m_cla)))
            wrt.WriteAttributeString(CA_NO, ns_uri, m_no)
            ' XmlConvert formats the Doubles culture-invariantly, so a file written under one
            ' locale reads back under another.
            wrt.WriteAttributeString(CA_FCK, ns_uri, XmlConvert.ToString(m_fck))
            wrt.WriteAttributeString(CA_EC2, ns_uri, XmlConvert.ToString(m_ec2))
            wrt.WriteAttributeString(CA_ECU, ns_uri, XmlConvert.ToString(m_ecu))
            wrt.WriteAttributeString(CA_NU, ns_uri, XmlConvert.ToString(m_nu))
            wrt.WriteAttributeString(CA_GC, ns_uri, XmlConvert.ToString(m_gc))
            wrt.WriteAttributeString(CA_ACC, ns_uri, XmlConvert.ToString(m_acc))
            wrt.WriteAttributeString(CA_PV, ns_uri, XmlConvert.ToString(m_pv))
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Dim nome As String

            ' Precondition: the reader must sit on the start tag of this element. Otherwise a name
            ' exception is thrown before anything is changed.
            If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = CN_MARKER Then
                Throw New ErrXmlConvNomeElementoException(CN_MARKER, rdr.LocalName)
            End If

            'Attributo versione 
            If Not rdr.MoveToFirstAttribute OrElse Not rdr.LocalName = CA_VERSIONE Then
                Throw New ErrXmlConvAttributoMancanteException(CN_MARKER, CA_VERSIONE)
            End If
            If Not rdr.Value = CNS_VER Then Throw New ErrXmlConvVersioneException(CN_MARKER, rdr.Value)

            ' The remaining attributes may come in any order, and unknown names are ignored. An
            ' attribute that is missing leaves its field at the value the object already had, for
            ' example the constructor defaults.
            Do While rdr.MoveToNextAttribute
                nome = rdr.LocalName
                Select Case nome
                    Case CA_CLA
                        m_cla = CType(XmlConvert.ToInt32(rdr.Value), ClasseCLS)
                    Case CA_NO
                        m_no = rdr.Value
                    Case CA_FCK
                        m_fck = XmlConvert.ToDouble(rdr.Value)
                    Case CA_EC2
                        m_ec2 = XmlConvert.ToDouble(rdr.Value)
                    Case CA_ECU
                        m_ecu = XmlConvert.ToDouble(rdr.Value)
                    Case CA_NU
                        m_nu = XmlConvert.ToDouble(rdr.Value)
                    Case CA_GC
                        m_gc = XmlConvert.ToDouble(rdr.Value)
                    Case CA_ACC
                        m_acc = XmlConvert.ToDouble(rdr.Value)
                    Case CA_PV
                        m_pv = XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop
            ' The reader is on an attribute node here. Skip moves it past the whole element,
            ' leaving the caller positioned on the following node.
            rdr.Skip()
        End Sub

        ''' <summary>
        ''' For example, prefix "x" gives "x:NorNTC14gen08_DatiCls". Nothing or an empty prefix
        ''' gives the bare marker.
        ''' </summary>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return CN_MARKER
            Return ns_prefix & ":" & CN_MARKER
        End Function
#End Region

    End Class
#End Region

#Region "Codice DatiBar"
    ''' <summary>
    ''' Classe che contiene i dati dell'acciaio
    ''' </summary>
    Partial Public NotInheritable Class DatiBar
        Implements IXmlConvertibile
        Implements ICloneable

        ''' <summary>
        ''' Mirrors DatiCls: the mode is Personalizzato, while the name, fyk and euk come from
        ''' B450C. The FtFyk ratio 1.2 and the modulus are stored as literal values.
        ''' </summary>
        Public Sub New()
            m_cla = ClasseBar.Personalizzato
            m_tlc = TipoLeggeCostitutivaBar.BilineareFinitoConIncrudimento
            m_no = BarNome(ClasseBar.B450C)
            m_fyk = BarFyk(ClasseBar.B450C)
            m_euk = BarEpsuk(ClasseBar.B450C)
            m_ftfyk = 1.2
            m_me = 2000000
            m_gs = BarGammas
            m_pv = BarPesoVol
        End Sub

        Public Property Classe() As ClasseBar
            Get
                Return m_cla
            End Get
            Set(ByVal value As ClasseBar)
                m_cla = value
            End Set
        End Property

        Public Property TipoLeggeCostitutiva() As TipoLeggeCostitutivaBar
            Get
                Return m_tlc
            End Get
            Set(ByVal value As TipoLeggeCostitutivaBar)
                m_tlc = value
            End Set
        End Property

        Public Property Nome() As String
            Get
                ' Same mode rule as DatiCls: Nome, Fyk and Epsuk read the stored fields only in
                ' Personalizzato mode, and otherwise come from the class lookups.
                Select Case m_cla
                    Case ClasseBar.Personalizzato
                        Return m_no
                    Case Else
                        Return BarNome(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                m_no = value
            End Set
        End Property

        Public Property Fyk() As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato
                        Return m_fyk
                    Case Else
                        Return BarFyk(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                m_fyk = value
            End Set
        End Property

        Public Property Epsuk() As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato
                        Return m_euk
                    Case Else
                        Return BarEpsuk(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                m_euk = value
            End Set
        End Property

        Public Property FtFyk() As Double
            Get
                ' FtFyk, Es, Gammas, PesoVol and TipoLeggeCostitutiva are returned as stored
                ' whatever the class, so they must be set explicitly even for a standard class.
                Return m_ftfyk
            End Get
            Set(ByVal value As Double)
                m_ftfyk = value
            End Set
        End Property

        Public Property Es() As Double
            Get
                Return m_me
            End Get
            Set(ByVal value As Double)
                m_me = value
            End Set
        End Property

        Public Property Gammas() As Double
            Get
                Return m_gs
            End Get
            Set(ByVal value As Double)
                m_gs = value
            End Set
        End Property

        Public Property PesoVol() As Double
            Get
                Return m_pv
            End Get
            Set(ByVal value As Double)
                m_pv = value
            End Set
        End Property

        ''' <summary>
        ''' Tensione ultima a rottura caratteristica
        ''' </summary>
        ''' <returns>valore calcolato [unita`: MPa]</returns>
        Public Function Ftk() As Double
            ' Passes Classe along with Fyk and FtFyk, so BarFtk receives the mode and may use it,
            ' not just the ratio.
            Return BarFtk(Fyk, FtFyk, Classe)
        End Function

        Public Function Fyd() As Double
            Return BarFyd(Fyk, Gammas)
        End Function

        Public Function Ftd() As Double
            ' Chains through Ftk(), so Ftd depends on the class, Fyk and FtFyk as well as Gammas.
            Return BarFtd(Ftk, Gammas)
        End Function

        ''' <summary>
        ''' Funzione di calcolo della resistenza dell'acciaio
        ''' </summary>
        Public Function Epsyd() As Double
            ' Yield strain built from Fyd(), which already includes Gammas, divided through the
            ' stored Es by BarEpsyd.
            Return BarEpsyd(Fyd, Es)
        End Function

        Public Function Epsud() As Double
            ' Depends only on Epsuk, so in a standard class it follows the class value and ignores
            ' m_euk.
            Return BarEpsud(Epsuk)
        End Function


#Region "Interfaccia ICloneable"
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        Public Function Clone() As DatiBar
            ' A field-by-field copy returned as a new DatiBar, with the same effect as Clone in
            ' DatiCls.
            Return CType(MemberwiseClone(), DatiBar)
        End Function
#End Region


#Region "Uguaglianza"
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is DatiBar Then Return False
            Dim a As DatiBar = CType(obj, DatiBar)

            ' Like DatiCls, compares stored fields, including the constitutive-law type, rather
            ' than the class-derived property values.
            If Not m_cla = a.m_cla Then Return False
            If Not m_tlc = a.m_tlc Then Return False
            If Not m_no = a.m_no Then Return False
            If Not m_fyk = a.m_fyk Then Return False
            If Not m_euk = a.m_euk Then Return False
            If Not m_ftfyk = a.m_ftfyk Then Return False
            If Not m_me = a.m_me Then Return False
            If Not m_gs = a.m_gs Then Return False
            If Not m_pv = a.m_pv Then Return False

            Return True
        End Function

        Public Shared Operator =(ByVal a As DatiBar, ByVal b As DatiBar) As Boolean
            ' Nothing on the left equals only Nothing, as in DatiCls.
            If a Is Nothing Then Return b Is Nothing
            ' A Nothing right side makes Equals return False, so only Nothing = Nothing is True.
            Return a.Equals(b)
        End Operator

        Public Shared Operator <>(ByVal a As DatiBar, ByVal b As DatiBar) As Boolean
            Return Not (a = b)
        End Operator

#End Region

    End Class
#End Region

#End Region





End Module
