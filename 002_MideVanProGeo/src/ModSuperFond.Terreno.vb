' Holds the geotechnical inputs of a foundation model inside ModSuperFond: a set of partial safety
' factors (DatiNTC18, with DatiNTC08 reading the same attribute layout) and the soil and
' water-table description used for stresses (ModTerrenoFond). DatiNTC18 fills its factors either
' from the NorNTC17gen18 tables or with a seismic preset, then turns characteristic soil strengths
' into design values. ModTerrenoFond copies one layer and one water table to and from a
' CtlStratigrafia control, and it derives pore pressure and effective and total vertical stress at
' an elevation. Each class writes and reads itself as one XML element whose first attribute must
' be versione="1.0". Clone and Equals work field by field.
Option Strict On
Option Explicit On

Imports MideVan.ProGeo.Localizzazione
Imports System.Xml

Partial Public NotInheritable Class ModSuperFond
   Inherits ModModello

   Partial Friend Class DatiNTC08
      Implements System.ICloneable
      Implements IXmlConvertibile
      '--- Dati ----------------------------------------------------------------

      '================================================================================
      '=== Conversione da/a XML
      '================================================================================


      Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

         ' The reader must sit on the element's start tag. Only the local name is checked, so any
         ' namespace prefix is accepted.
         If (rdr.NodeType <> XmlNodeType.Element OrElse
             rdr.LocalName <> "ModSuperFond_DatiNTC08") Then
            Throw New ErrXmlConvNomeElementoException("ModSuperFond_DatiNTC08", rdr.LocalName)
         End If

         ' versione
         If (Not rdr.MoveToFirstAttribute OrElse
             rdr.LocalName <> "versione") Then
            ' The version has to be the first attribute, as the DatiNTC18 writer puts it. If it is
            ' absent or placed later, the element is rejected before any field is touched.
            Throw New ErrXmlConvAttributoMancanteException("ModSuperFond_DatiNTC08", "versione")
         End If
         ' Only the exact string 1.0 is accepted.
         If (rdr.Value <> "1.0") Then
            Throw New ErrXmlConvVersioneException("ModSuperFond_DatiNTC08", rdr.Value)
         End If

         ' altri attributi
         Do While rdr.MoveToNextAttribute

            Select Case rdr.LocalName
               Case "dap" : m_dap = rdr.Value
               Case "fsa_g1f" : m_fsa_g1f = XmlConvert.ToDouble(rdr.Value)
               Case "fsa_g1s" : m_fsa_g1s = XmlConvert.ToDouble(rdr.Value)
               Case "fsm_gfi" : m_fsm_gfi = XmlConvert.ToDouble(rdr.Value)
               Case "fsm_gcoe" : m_fsm_gcoe = XmlConvert.ToDouble(rdr.Value)
               Case "fsm_gsu" : m_fsm_gsu = XmlConvert.ToDouble(rdr.Value)
               Case "fsm_ggt" : m_fsm_ggt = XmlConvert.ToDouble(rdr.Value)
               Case "fsr_grv" : m_fsr_grv = XmlConvert.ToDouble(rdr.Value)
               Case "fsr_grh" : m_fsr_grh = XmlConvert.ToDouble(rdr.Value)
               Case "kh" : m_kh = XmlConvert.ToDouble(rdr.Value)
               Case Else
                  ' ignora, verrà skippato
            End Select

         Loop
         ' Skip returns to the owning element and moves past it, children included, so the
         ' caller's reader ends on the node after this element.
         rdr.Skip()
      End Sub

      ''' <summary>
      ''' With prefix "g" this gives "g:ModSuperFond_DatiNTC08". With Nothing or an empty prefix it
      ''' gives the bare local name.
      ''' </summary>
      Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
         If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModSuperFond_DatiNTC08"
         Else
            Return ns_prefix & ":ModSuperFond_DatiNTC08"
         End If
      End Function
   End Class

   ''' <summary>
   ''' Partial safety factors plus a seismic coefficient for one foundation check. A new instance or
   ''' ImpostaSluAppr2 loads factors from the NorNTC17gen18 tables, and ImpostaSluSisma loads the
   ''' seismic preset. Fid, Coed, Sud, CoefGtGf and CoefQt then apply whichever set is loaded.
   ''' </summary>
   <Serializable()>
   Friend Class DatiNTC18
      Implements System.ICloneable
      Implements IXmlConvertibile
      '--- Dati ----------------------------------------------------------------
      Private m_dap As String                'Descrizione approccio progettuale
      Private m_fsa_g1f As Double            'Fattore parziale di sicurezza Gamma_g1
      Private m_fsa_g1s As Double            'Fattore parziale di sicurezza Gamma_g1
      Private m_fsm_gfi As Double            'Fattore parziale di sicurezza Gamma_phi
      Private m_fsm_gcoe As Double           'Fattore parziale di sicurezza Gamma_c
      Private m_fsm_gsu As Double            'Fattore parziale di sicurezza Gamma_cu
      Private m_fsm_ggt As Double            'Fattore parziale di sicurezza Gamma_t
      Private m_fsr_grv As Double            'Fattore parziale di sicurezza Gamma_rv
      Private m_fsr_grh As Double            'Fattore parziale di sicurezza Gamma_rh
      ''' <summary>
      ''' Stays 0 unless ImpostaSluSisma runs or a kh attribute is read.
      ''' </summary>
      Private m_kh As Double                 'Sisma

      ''' <summary>
      ''' Loads the same action and material factors as ImpostaSluAppr2(False). The resistance
      ''' factors differ: they come from column R1 here but from column R3 there.
      ''' </summary>
      Friend Sub New()
         m_dap = "NTC 18, SLU Appr. 2"
         m_fsa_g1f = NorNTC17gen18.TabCap6p2pI.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR)
         m_fsa_g1s = NorNTC17gen18.TabCap6p2pI.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR)
         m_fsm_gfi = NorNTC17gen18.TabCap6p2pII.GammaFi(NorNTC17gen18.ColonnaMateriale.M1)
         m_fsm_gcoe = NorNTC17gen18.TabCap6p2pII.GammaCoe(NorNTC17gen18.ColonnaMateriale.M1)
         m_fsm_gsu = NorNTC17gen18.TabCap6p2pII.GammaSu(NorNTC17gen18.ColonnaMateriale.M1)
         m_fsm_ggt = NorNTC17gen18.TabCap6p2pII.GammaGt(NorNTC17gen18.ColonnaMateriale.M1)
         m_fsr_grv = NorNTC17gen18.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1)
         m_fsr_grh = NorNTC17gen18.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R1)
         m_kh = 0
      End Sub

      '--- Proprieta --------------------------------------------------------

      Friend Property DescrAppr() As String
         Get
            Return m_dap
         End Get
         Set(ByVal value As String)
            m_dap = value
         End Set
      End Property

      Friend Property FsAzG1f() As Double
         Get
            Return m_fsa_g1f
         End Get
         Set(ByVal value As Double)
            m_fsa_g1f = value
         End Set
      End Property
      Friend Property FsAzG1s() As Double
         Get
            Return m_fsa_g1s
         End Get
         Set(ByVal value As Double)
            m_fsa_g1s = value
         End Set
      End Property

      Friend Property FsMatFi() As Double
         Get
            Return m_fsm_gfi
         End Get
         Set(ByVal value As Double)
            m_fsm_gfi = value
         End Set
      End Property

      Friend Property FsMatCoe() As Double
         Get
            Return m_fsm_gcoe
         End Get
         Set(ByVal value As Double)
            m_fsm_gcoe = value
         End Set
      End Property

      Friend Property FsMatSu() As Double
         Get
            Return m_fsm_gsu
         End Get
         Set(ByVal value As Double)
            m_fsm_gsu = value
         End Set
      End Property

      Friend Property FsMatGt() As Double
         Get
            Return m_fsm_ggt
         End Get
         Set(ByVal value As Double)
            m_fsm_ggt = value
         End Set
      End Property

      Friend Property FsResCPo() As Double
         Get
            Return m_fsr_grv
         End Get
         Set(ByVal value As Double)
            m_fsr_grv = value
         End Set
      End Property

      Friend Property FsResSco() As Double
         Get
            Return m_fsr_grh
         End Get
         Set(ByVal value As Double)
            m_fsr_grh = value
         End Set
      End Property
      Friend Property SismaKh() As Double
         Get
            Return m_kh
         End Get
         Set(ByVal value As Double)
            m_kh = value
         End Set
      End Property

      '--- Funzioni ------------------------------------------------------------

      Friend Function Fid(ByVal fik As Double) As Double
         ' The angle is reduced through its tangent. The angle in degrees becomes radians, its
         ' tangent is divided by the factor, and the arctangent is converted back. Example: fik 30
         ' with factor 1.25 gives tan 30° = 0.5774, then 0.4619, then 24.79°. A factor of 1
         ' returns fik unchanged.
         Return Math.Atan(Math.Tan((fik * Math.PI) / 180.0#) / m_fsm_gfi) * 180.0# / Math.PI
      End Function

      Friend Function Coed(ByVal coek As Double) As Double
         ' Design cohesion is the characteristic value divided by its factor, e.g. 10 / 1.25 = 8.
         ' Double division never throws: a factor of 0 yields infinity, or NaN when coek is also
         ' 0.
         Return coek / m_fsm_gcoe
      End Function

      Friend Function Sud(ByVal suk As Double) As Double
         ' Same rule as Coed, applied to undrained strength.
         Return suk / m_fsm_gsu
      End Function

      Friend Function CoefGtGf() As Double
         ' Reciprocal of the unit-weight factor, which is 1 after the seismic preset.
         Return 1.0# / m_fsm_ggt
      End Function
      Friend Function CoefQt() As Double
         ' Favourable action factor divided by the unit-weight factor. Both are 1 after
         ' ImpostaSluSisma, so the result is 1 there.
         Return m_fsa_g1f / m_fsm_ggt
      End Function

      ''' <summary>
      ''' opsos only selects the resistance table: TabCap6p5pI when True, TabCap6p4pI when False,
      ''' both at column R3. Action and material factors are the same either way, and kh is cleared.
      ''' </summary>
      Friend Sub ImpostaSluAppr2(ByVal opsos As Boolean)
         m_dap = "NTC 18, SLU Appr. 2"
         m_fsa_g1f = NorNTC17gen18.TabCap6p2pI.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR)
         m_fsa_g1s = NorNTC17gen18.TabCap6p2pI.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR)
         m_fsm_gfi = NorNTC17gen18.TabCap6p2pII.GammaFi(NorNTC17gen18.ColonnaMateriale.M1)
         m_fsm_gcoe = NorNTC17gen18.TabCap6p2pII.GammaCoe(NorNTC17gen18.ColonnaMateriale.M1)
         m_fsm_gsu = NorNTC17gen18.TabCap6p2pII.GammaSu(NorNTC17gen18.ColonnaMateriale.M1)
         m_fsm_ggt = NorNTC17gen18.TabCap6p2pII.GammaGt(NorNTC17gen18.ColonnaMateriale.M1)
         If opsos Then
            m_fsr_grv = NorNTC17gen18.TabCap6p5pI.GammaCapPor(NorNTC17gen18.ColonnaResistenza.R3)
            m_fsr_grh = NorNTC17gen18.TabCap6p5pI.GammaSco(NorNTC17gen18.ColonnaResistenza.R3)
         Else
            m_fsr_grv = NorNTC17gen18.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3)
            m_fsr_grh = NorNTC17gen18.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R3)
         End If
         m_kh = 0
      End Sub

      ''' <summary>
      ''' Every action and material factor is set to 1, so Fid, Coed, Sud, CoefGtGf and CoefQt pass
      ''' values through unchanged. Only the two resistance factors and kh take other values. ct,
      ''' cs, fo and ag feed kh alone and are not stored.
      ''' </summary>
      Friend Sub ImpostaSluSisma(ByVal opsos As Boolean, ByVal ct As NorNTC17gen18.CategoriaTopografica, ByVal cs As NorNTC17gen18.CategoriaSottosuolo, ByVal fo As Double, ByVal ag As Double)
         m_dap = "NTC 18, SLU Appr. 2, Sismico"
         m_fsa_g1f = 1.0
         m_fsa_g1s = 1.0
         m_fsm_gfi = 1.0
         m_fsm_gcoe = 1.0
         m_fsm_gsu = 1.0
         m_fsm_ggt = 1.0
         ' With opsos True, both resistance factors come from TabCap7p11pIII column R3. Otherwise
         ' the vertical factor is fixed at 1.8 and the horizontal one comes from TabCap7p11pII.
         If opsos Then
            m_fsr_grv = TabCap7p11pIII.GammaCapPor(NorNTC17gen18.ColonnaResistenza.R3)
            m_fsr_grh = TabCap7p11pIII.GammaSco(NorNTC17gen18.ColonnaResistenza.R3)
         Else
            m_fsr_grv = 1.8
            m_fsr_grh = TabCap7p11pII.GammaSco(NorNTC17gen18.ColonnaResistenza.R3)
         End If
         ' kh comes entirely from NorNTC17gen18.CoeffKhPendiiCap7p11p3p5p2.
         m_kh = NorNTC17gen18.CoeffKhPendiiCap7p11p3p5p2(ct, cs, fo, ag)
      End Sub

      '--- Interfaccia Comune --------------------------------------------------

      Public Overrides Function Equals(ByVal obj As Object) As Boolean
         If obj Is Nothing Then Return False
         If Not TypeOf obj Is DatiNTC18 Then Return False

         ' All ten fields are compared. Doubles are compared exactly, so factors that differ only
         ' by rounding make two instances unequal.
         Dim b As DatiNTC18 = DirectCast(obj, DatiNTC18)
         If m_dap <> b.m_dap Then Return False
         If m_fsa_g1f <> b.m_fsa_g1f Then Return False
         If m_fsa_g1s <> b.m_fsa_g1s Then Return False
         If m_fsm_gfi <> b.m_fsm_gfi Then Return False
         If m_fsm_gcoe <> b.m_fsm_gcoe Then Return False
         If m_fsm_gsu <> b.m_fsm_gsu Then Return False
         If m_fsm_ggt <> b.m_fsm_ggt Then Return False
         If m_fsr_grv <> b.m_fsr_grv Then Return False
         If m_fsr_grh <> b.m_fsr_grh Then Return False
         If m_kh <> b.m_kh Then Return False

         Return True
      End Function

      ''' <summary>
      ''' Forwards to the typed Clone, so callers going through ICloneable get the same copy.
      ''' </summary>
      Private Function I_Clone() As Object Implements ICloneable.Clone
         Return Clone()
      End Function

      Friend Function Clone() As DatiNTC18
         ' MemberwiseClone copies every field. All fields are Double or String, so the copy shares
         ' no mutable state with the original.
         Return DirectCast(MemberwiseClone, DatiNTC18)
      End Function

      '--- metodi per XmlSerialization -----------------------------------------

      Friend Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
         ' Writes one empty element with versione first, because ConvertiDaXml requires it as the
         ' first attribute. Every attribute is placed in namespace ns_uri.
         wrt.WriteStartElement("ModSuperFond_DatiNTC18", ns_uri)
         wrt.WriteAttributeString("versione", ns_uri, "1.0")
         wrt.WriteAttributeString("dap", ns_uri, m_dap)
         wrt.WriteAttributeString("fsa_g1f", ns_uri, XmlConvert.ToString(m_fsa_g1f))
         wrt.WriteAttributeString("fsa_g1s", ns_uri, XmlConvert.ToString(m_fsa_g1s))
         wrt.WriteAttributeString("fsm_gfi", ns_uri, XmlConvert.ToString(m_fsm_gfi))
         wrt.WriteAttributeString("fsm_gcoe", ns_uri, XmlConvert.ToString(m_fsm_gcoe))
         wrt.WriteAttributeString("fsm_gsu", ns_uri, XmlConvert.ToString(m_fsm_gsu))
         wrt.WriteAttributeString("fsm_ggt", ns_uri, XmlConvert.ToString(m_fsm_ggt))
         wrt.WriteAttributeString("fsr_grv", ns_uri, XmlConvert.ToString(m_fsr_grv))
         wrt.WriteAttributeString("fsr_grh", ns_uri, XmlConvert.ToString(m_fsr_grh))
         wrt.WriteAttributeString("kh", ns_uri, XmlConvert.ToString(m_kh))

         wrt.WriteEndElement()
      End Sub

      ''' <summary>
      ''' Reads the element that ConvertiInXml writes, with the same version and attribute rules as
      ''' the DatiNTC08 reader. Both classes therefore accept one attribute set under different
      ''' element names.
      ''' </summary>
      Friend Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
         If (rdr.NodeType <> XmlNodeType.Element OrElse
              rdr.LocalName <> "ModSuperFond_DatiNTC18") Then
            Throw New ErrXmlConvNomeElementoException("ModSuperFond_DatiNTC18", rdr.LocalName)
         End If

         ' versione
         If (Not rdr.MoveToFirstAttribute OrElse
            rdr.LocalName <> "versione") Then
            Throw New ErrXmlConvAttributoMancanteException("ModSuperFond_DatiNTC18", "versione")
         End If
         If (rdr.Value <> "1.0") Then
            Throw New ErrXmlConvVersioneException("ModSuperFond_DatiNTC18", rdr.Value)
         End If

         ' altri attributi
         Do While rdr.MoveToNextAttribute

            ' Attributes with no matching Case are passed over. Missing ones leave fields as they
            ' were, so reading into a fresh instance falls back to constructor values.
            Select Case rdr.LocalName
               Case "dap" : m_dap = rdr.Value
               Case "fsa_g1f" : m_fsa_g1f = XmlConvert.ToDouble(rdr.Value)
               Case "fsa_g1s" : m_fsa_g1s = XmlConvert.ToDouble(rdr.Value)
               Case "fsm_gfi" : m_fsm_gfi = XmlConvert.ToDouble(rdr.Value)
               Case "fsm_gcoe" : m_fsm_gcoe = XmlConvert.ToDouble(rdr.Value)
               Case "fsm_gsu" : m_fsm_gsu = XmlConvert.ToDouble(rdr.Value)
               Case "fsm_ggt" : m_fsm_ggt = XmlConvert.ToDouble(rdr.Value)
               Case "fsr_grv" : m_fsr_grv = XmlConvert.ToDouble(rdr.Value)
               Case "fsr_grh" : m_fsr_grh = XmlConvert.ToDouble(rdr.Value)
               Case "kh" : m_kh = XmlConvert.ToDouble(rdr.Value)
               Case Else
                  ' ignora, verrà skippato

            End Select
         Loop
         ' Moves past the whole element, so the caller continues at the next sibling.
         rdr.Skip()
      End Sub

      ''' <summary>
      ''' Same naming rule as DatiNTC08, with this class's element name.
      ''' </summary>
      Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
         If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModSuperFond_DatiNTC18"
         Else
            Return ns_prefix & ":ModSuperFond_DatiNTC18"
         End If
      End Function
   End Class

   ''' <summary>
   ''' A single homogeneous soil with an optional horizontal water table. Elevations are absolute:
   ''' stress grows as z falls below the ground level m_z0, and the water level m_fz is an elevation
   ''' on the same axis.
   ''' </summary>
   <Serializable()>
   Friend Class ModTerrenoFond
      Implements System.ICloneable
      Implements IXmlConvertibile
      '--- Dati ----------------------------------------------------------------
      Private m_z0 As Double              'Quota piano campagna
      ''' <summary>
      ''' m_i, m_modG, m_d, m_fsi, m_clp and m_clph are kept, compared, cloned and serialized here.
      ''' No stress method of this class reads them.
      ''' </summary>
      Private m_i As Double               'Inclinazione piano campagna
      Private m_fi As Double              'Angolo d'attrito efficace
      Private m_coe As Double             'Coesione efficace
      Private m_su As Double              'Resistenza non drenata
      Private m_modG As Double            'Modulo di Young equivalente per pali CFA
      Private m_gd As Double              'Peso di volume secco
      Private m_gt As Double              'Peso di volume saturo
      Private m_d As Double               'Rapporto di attrito terreno parete

      ''' <summary>
      ''' m_fa gates every water effect. When it is False, FaldaBagna, TensPressNeut and
      ''' TensSigma1v0 ignore m_fz and m_fg.
      ''' </summary>
      Private m_fa As Boolean             'Falda attiva
      Private m_fz As Double              'Quota falda dal piano di campagna
      Private m_fg As Double              'Peso specifico acqua di falda
      Private m_fsi As Boolean            'Falda sotto spinta idrostatica

      Private m_clp As Boolean            'Coeff. limite passivo attivato
      Private m_clph As Double            'Limite passivo h_max
      '--- proprieta ------------------------------------------------------------

      Friend Sub New()
         ' Defaults: ground at 50, level surface, 33° friction, no effective cohesion, water table
         ' off.
         m_z0 = 50.0#
         m_i = 0.0#
         m_fi = 33.0#
         m_coe = 0.0#
         m_su = 0.8
         m_modG = 200.0
         m_gd = 0.00185
         m_gt = 0.00195
         m_d = 0.75

         m_fa = False
         m_fz = 0.0#
         m_fg = 0.000981
         m_fsi = True
         m_clp = False
         m_clph = 50.0
      End Sub

      Friend Property z0() As Double
         Get
            Return m_z0
         End Get
         Set(ByVal value As Double)
            m_z0 = value
         End Set
      End Property

      Friend Property Inclinazione() As Double
         Get
            Return m_i
         End Get
         Set(ByVal value As Double)
            m_i = value
         End Set
      End Property


      Friend Property Fi() As Double
         Get
            Return m_fi
         End Get
         Set(ByVal value As Double)
            m_fi = value
         End Set
      End Property

      Friend Property Coe() As Double
         Get
            Return m_coe
         End Get
         Set(ByVal value As Double)
            m_coe = value
         End Set
      End Property

      Friend Property Su() As Double
         Get
            Return m_su
         End Get
         Set(ByVal value As Double)
            m_su = value
         End Set
      End Property

      Friend Property ModG() As Double
         Get
            Return m_modG
         End Get
         Set(ByVal value As Double)
            m_modG = value
         End Set
      End Property

      Friend Property Gd() As Double
         Get
            Return m_gd
         End Get
         Set(ByVal value As Double)
            m_gd = value
         End Set
      End Property

      Friend Property Gt() As Double
         Get
            Return m_gt
         End Get
         Set(ByVal value As Double)
            m_gt = value
         End Set
      End Property

      Friend Property RappAttrito() As Double
         Get
            Return m_d
         End Get
         Set(ByVal value As Double)
            m_d = value
         End Set
      End Property

      Friend Property AttivaResLat() As Boolean
         Get
            Return m_clp
         End Get
         Set(ByVal value As Boolean)
            m_clp = value
         End Set
      End Property

      Friend Property AttivaResLatHmax() As Double
         Get
            Return m_clph
         End Get
         Set(ByVal value As Double)
            m_clph = value
         End Set
      End Property

      Friend Property FaldaAttiva() As Boolean
         Get
            Return m_fa
         End Get
         Set(ByVal value As Boolean)
            m_fa = value
         End Set
      End Property

      Friend Property FaldaQuota() As Double
         Get
            Return m_fz
         End Get
         Set(ByVal value As Double)
            m_fz = value
         End Set
      End Property


      Friend Property FaldaGw() As Double
         Get
            Return m_fg
         End Get
         Set(ByVal value As Double)
            m_fg = value
         End Set
      End Property

      Friend Property FaldaSottoSpinta() As Boolean
         Get
            Return m_fsi
         End Get
         Set(ByVal value As Boolean)
            m_fsi = value
         End Set
      End Property

      ''' <summary>
      ''' Loads the layer and water table found at elevation z. StratoQuota returns a layer index,
      ''' or a negative value when nothing is found; in that case the method returns False and
      ''' leaves every field unchanged.
      ''' </summary>
      Friend Function CopiaDatiDaCtl(ByVal st As CtlStratigrafia, ByVal z As Double) As Boolean
         Dim s As Integer, f As Integer

         s = st.StratoQuota(z)
         If s < 0 Then Return False

         m_z0 = st.z0
         ' fi, coe and su are reset to 0 first, so a parameter the layer does not define reads as
         ' absent. Unit weights, by contrast, keep their previous values when undefined.
         m_fi = 0.0#         'Angolo d'attrito efficace
         If st.Strato(s).FiDef Then
            m_fi = st.Strato(s).Fi 'Angolo d'attrito efficace
         End If
         m_coe = 0.0#        'Coesione efficace
         If st.Strato(s).CoeDef Then
            m_coe = st.Strato(s).Coe        'Coesione efficace
         End If
         m_su = 0.0          'Resistenza non drenata
         If st.Strato(s).SuDef Then
            m_su = st.Strato(s).Su   'Resistenza non drenata
         End If

         If st.Strato(s).GdDef Then
            m_gd = st.Strato(s).Gd      'Peso di volume secco
         End If
         If st.Strato(s).GtDef Then
            m_gt = st.Strato(s).Gt     'Peso di volume saturo
         End If
         ' If no water table is found at z, m_fa is switched off and the old level is not used.
         ' Inclination, modG, wall friction, uplift and passive-limit settings are never read from
         ' the control.
         f = st.FaldaQuota(z)
         If f >= 0 Then
            m_fa = True
            m_fz = st.Falda(f).z0
            ' An undefined Gw keeps the previous water unit weight.
            If st.Falda(f).GwDef Then
               m_fg = st.Falda(f).Gw
            End If
         Else
            m_fa = False
         End If
         ' True only means a layer exists at z. A water table may or may not have been found.
         Return True
      End Function

      ''' <summary>
      ''' The reverse of CopiaDatiDaCtl. Existing layers and water tables in the control are cleared
      ''' and replaced by one layer 800 deep below z0.
      ''' </summary>
      Friend Sub CopiaDatiInCtl(ByVal st As CtlStratigrafia)
         st.StrSvuota()
         st.z0 = m_z0
         st.StrAggiungi()
         st.Strato(0).Nome = "Strato 1"
         st.Strato(0).Altezza = 800.0#
         st.Strato(0).Descrizione = String.Empty
         ' ReimpostaDatiGeotecnici runs first, so zero or negative fi, coe and su leave the layer
         ' in its reset state instead of being written. Unit weights are always written.
         st.Strato(0).ReimpostaDatiGeotecnici()
         If m_coe > 0 Then st.Strato(0).Coe = m_coe
         If m_fi > 0 Then st.Strato(0).Fi = m_fi
         If m_su > 0 Then st.Strato(0).Su = m_su
         st.Strato(0).Gd = m_gd
         st.Strato(0).Gt = m_gt

         st.FalSvuota()
         If (m_fa) Then
            st.FalAggiungi()
            st.Falda(0).z0 = m_fz
            ' The water table's lower limit z1 is the layer base. If that base is not below the
            ' table's top z0, z1 is moved 300 below the top. Example: z0 50 gives a base of -750;
            ' a table at 45 keeps z1 -750, while a table at -800 gets z1 -1100.
            st.Falda(0).z1 = m_z0 - st.Strato(0).Altezza
            If st.Falda(0).z1 >= st.Falda(0).z0 Then st.Falda(0).z1 = st.Falda(0).z0 - 300
            st.Falda(0).UsaZp = False
            st.Falda(0).zp = st.Falda(0).z0
         End If
      End Sub

      '--- proprieta funzionali ------------------------------------------------

      Friend Function FaldaBagna(ByVal z As Double) As Boolean
         ' True only when water is on and z is strictly below the water level, so a point exactly
         ' at the level counts as dry. Example with fz 45: z 44.9 is wet, z 45 is dry.
         If m_fa And z < m_fz Then Return True
         Return False
      End Function

      ''' <summary>
      ''' Hydrostatic pressure: height below the water level times the water unit weight, scaled by
      ''' cgf. Example: fz 45, z 40, fg 0.000981, cgf 1 gives 5 × 0.000981 = 0.004905. The result is
      ''' 0 at or above the water level, or when water is off.
      ''' </summary>
      Friend Function TensPressNeut(ByVal z As Double, ByVal cgf As Double) As Double
         If Not m_fa Then Return 0.0#
         If z >= m_fz Then Return 0.0#
         Return (m_fz - z) * m_fg * cgf
      End Function

      ''' <summary>
      ''' Effective vertical stress at z, and 0 at or above ground. Dry soil weighs gd·cgt. Below
      ''' the water level, the saturated surplus gt − gd is scaled by cgf and the water pressure is
      ''' subtracted.
      ''' </summary>
      Friend Function TensSigma1v0(ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double
         If z >= m_z0 Then Return 0.0#
         If Not m_fa Then Return (m_z0 - z) * m_gd * cgt
         If z < m_fz Then
            ' Water table below ground: a dry column from ground to the water level plus a
            ' submerged column below it. Example with defaults, fz 45, z 40, cgt = cgf = 1: 5 ×
            ' 0.00185 + 5 × (0.00195 − 0.000981) = 0.00925 + 0.004845 = 0.014095.
            If m_z0 - m_fz > 0.0# Then
               Return (m_z0 - m_fz) * m_gd * cgt +
                      (m_fz - z) * (m_gd * cgt + (m_gt - m_gd) * cgf - m_fg * cgf)
            Else
               ' Water at or above ground: the water above ground plus the saturated column, minus
               ' the pore pressure at z. With cgt = cgf = 1 this reduces to (z0 − z)(gt − fg).
               ' When fz equals z0, both branches give the same value.
               Return (m_fz - m_z0) * m_fg * cgf +
                      (m_z0 - z) * (m_gd * cgt + (m_gt - m_gd) * cgf) -
                      (m_fz - z) * m_fg * cgf
            End If
         Else
            ' Water exists but lies below z, so the whole column counts as dry, the same as with
            ' water off.
            Return (m_z0 - z) * m_gd * cgt
         End If
      End Function
      Friend Function TensSigmav0(ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double
         ' Total stress is effective stress plus pore pressure, with cgf scaling water in both
         ' terms. For the example above: 0.014095 + 0.004905 = 0.019.
         Return TensSigma1v0(z, cgt, cgf) + TensPressNeut(z, cgf)
      End Function

      '--- Interfaccia Comune --------------------------------------------------

      Public Overrides Function Equals(ByVal obj As Object) As Boolean
         If obj Is Nothing Then Return False
         If Not TypeOf obj Is ModTerrenoFond Then Return False

         ' All fifteen fields are compared exactly, including those no stress method uses. Two
         ' models differing only in m_clph are therefore unequal.
         Dim b As ModTerrenoFond = DirectCast(obj, ModTerrenoFond)
         If m_z0 <> b.m_z0 Then Return False
         If m_i <> b.m_i Then Return False
         If m_fi <> b.m_fi Then Return False
         If m_coe <> b.m_coe Then Return False
         If m_su <> b.m_su Then Return False
         If m_modG <> b.m_modG Then Return False
         If m_gd <> b.m_gd Then Return False
         If m_gt <> b.m_gt Then Return False
         If m_d <> b.m_d Then Return False
         If m_fa <> b.m_fa Then Return False
         If m_fz <> b.m_fz Then Return False
         If m_fg <> b.m_fg Then Return False
         If m_fsi <> b.m_fsi Then Return False
         If m_clp <> b.m_clp Then Return False
         If m_clph <> b.m_clph Then Return False

         Return True
      End Function

      Private Function I_Clone() As Object Implements ICloneable.Clone
         Return Clone()
      End Function

      Friend Function Clone() As ModTerrenoFond
         ' Every field is a Double or Boolean, so the MemberwiseClone copy is fully independent.
         Return DirectCast(MemberwiseClone, ModTerrenoFond)
      End Function

      '--- metodi per XmlSerialization -----------------------------------------

      Friend Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
         ' versione is written first because ConvertiDaXml requires it as the first attribute.
         ' Booleans go through XmlConvert as true or false, which ToBoolean reads back.
         wrt.WriteStartElement("ModSuperFond_ModTerrenoFond", ns_uri)
         wrt.WriteAttributeString("versione", ns_uri, "1.0")

         wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(m_z0))
         wrt.WriteAttributeString("i", ns_uri, XmlConvert.ToString(m_i))
         wrt.WriteAttributeString("fi", ns_uri, XmlConvert.ToString(m_fi))
         wrt.WriteAttributeString("coe", ns_uri, XmlConvert.ToString(m_coe))
         wrt.WriteAttributeString("su", ns_uri, XmlConvert.ToString(m_su))
         wrt.WriteAttributeString("modG", ns_uri, XmlConvert.ToString(m_modG))
         wrt.WriteAttributeString("gd", ns_uri, XmlConvert.ToString(m_gd))
         wrt.WriteAttributeString("gt", ns_uri, XmlConvert.ToString(m_gt))
         wrt.WriteAttributeString("d", ns_uri, XmlConvert.ToString(m_d))
         wrt.WriteAttributeString("fa", ns_uri, XmlConvert.ToString(m_fa))
         wrt.WriteAttributeString("fz", ns_uri, XmlConvert.ToString(m_fz))
         wrt.WriteAttributeString("fg", ns_uri, XmlConvert.ToString(m_fg))
         wrt.WriteAttributeString("fsi", ns_uri, XmlConvert.ToString(m_fsi))
         wrt.WriteAttributeString("clp", ns_uri, XmlConvert.ToString(m_clp))
         wrt.WriteAttributeString("clph", ns_uri, XmlConvert.ToString(m_clph))
         wrt.WriteEndElement()
      End Sub

      Friend Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
         If (rdr.NodeType <> XmlNodeType.Element OrElse
             rdr.LocalName <> "ModSuperFond_ModTerrenoFond") Then
            Throw New ErrXmlConvNomeElementoException("ModSuperFond_ModTerrenoFond", rdr.LocalName)
         End If

         ' versione
         If (Not rdr.MoveToFirstAttribute OrElse
             rdr.LocalName <> "versione") Then
            Throw New ErrXmlConvAttributoMancanteException("ModSuperFond_ModTerrenoFond", "versione")
         End If
         If (rdr.Value <> "1.0") Then
            Throw New ErrXmlConvVersioneException("ModSuperFond_ModTerrenoFond", rdr.Value)
         End If

         ' modG is zeroed before the attributes are read. An element without modG therefore yields
         ' 0, not the constructor's 200 or a previous value, while every other field keeps its
         ' current value when its attribute is missing.
         m_modG = 0.0#
         ' altri attributi
         Do While rdr.MoveToNextAttribute

            ' Attribute names without a matching Case fall through the Select with no effect.
            Select Case rdr.LocalName
               Case "z0" : m_z0 = XmlConvert.ToDouble(rdr.Value)
               Case "i" : m_i = XmlConvert.ToDouble(rdr.Value)
               Case "fi" : m_fi = XmlConvert.ToDouble(rdr.Value)
               Case "coe" : m_coe = XmlConvert.ToDouble(rdr.Value)
               Case "su" : m_su = XmlConvert.ToDouble(rdr.Value)
               Case "modG" : m_modG = XmlConvert.ToDouble(rdr.Value)
               Case "gd" : m_gd = XmlConvert.ToDouble(rdr.Value)
               Case "gt" : m_gt = XmlConvert.ToDouble(rdr.Value)
               Case "d" : m_d = XmlConvert.ToDouble(rdr.Value)

               ' XmlConvert.ToBoolean accepts true, false, 1 and 0 and throws on any other text.
               Case "fa" : m_fa = XmlConvert.ToBoolean(rdr.Value)
               Case "fz" : m_fz = XmlConvert.ToDouble(rdr.Value)
               Case "fg" : m_fg = XmlConvert.ToDouble(rdr.Value)
               Case "fsi" : m_fsi = XmlConvert.ToBoolean(rdr.Value)

               Case "clp" : m_clp = XmlConvert.ToBoolean(rdr.Value)
               Case "clph" : m_clph = XmlConvert.ToDouble(rdr.Value)
            End Select

         Loop
         ' Moves past the whole element so the caller resumes at the following node.
         rdr.Skip()
      End Sub

      ''' <summary>
      ''' Same naming rule as the other two classes, with this class's element name.
      ''' </summary>
      Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
         If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModSuperFond_ModTerrenoFond"
         Else
            Return ns_prefix & ":ModSuperFond_ModTerrenoFond"
         End If
      End Function
   End Class

End Class
