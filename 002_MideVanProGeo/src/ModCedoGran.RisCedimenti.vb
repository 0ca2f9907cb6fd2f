' Holds ModCedoGran's calculation-option enums and the nested RisCedimenti class, a record of
' result values in three groups (prefixes rbur, rsch and rber, which the reader's own comments
' label by the three ModMetodo members) plus the roid flag. RisCedimenti compares these values one
' by one, copies itself with MemberwiseClone, and stores itself as a single XML element that holds
' every value as an attribute. ConvertiInXml writes the element with versione first. ConvertiDaXml
' needs the reader positioned on that element, checks the version, reads the attributes by name
' and then moves past the element, so the two methods must be kept in step whenever a value is
' added or renamed.
Imports System.Xml

Imports [IS].Base.Geotecniche
Imports [IS].Sicurezza
Imports [IS].Progetti

Partial Public NotInheritable Class ModCedoGran
  Inherits ModModello

#Region "Classi innestate"
  ''' <summary>
  ''' Metodo di calcolo
  ''' </summary>
  <Serializable()> Public Enum ModMetodo
    ''' <summary>
    ''' The explicit values fix the integer behind each member, so reordering members does not
    ''' change them; an unassigned field of this type holds 0, which is BurlandBurbidge.
    ''' </summary>
    BurlandBurbidge = 0
    Schmertmann = 1
    BerardiLancellotta = 2
  End Enum

  ''' <summary>
  ''' Tipo teorico di sabbia
  ''' </summary>
  <Serializable()> Public Enum TipoSabbia
    ''' <summary>
    ''' lim. granulometrico superiore 0.075 mm (maglia 200 ASTM) --> UNI USCS SP-SM-SW
    ''' </summary>
    SabbieFini = 0
    ''' <summary>
    ''' lim. granulometrico inferiore 0.425 mm (maglia 40 ASTM) -> UNI USCS SW
    ''' </summary>
    SabbieGrosse = 1
  End Enum

  ''' <summary>
  ''' Durata del carico
  ''' </summary>
  <Serializable()> Public Enum DurataCarico
    ''' <summary>
    ''' Media is 0, so it is the value of any DurataCarico field that has not been assigned.
    ''' </summary>
    Media = 0
    Breve = 1
    Lunga = 2
  End Enum

  ''' <summary>
  ''' Correzione D_R dapprof di influenza
  ''' </summary>
  <Serializable()> Public Enum CorrelazioneDR
    ''' <summary>
    ''' Skempton is 0 and therefore the default; Media here is the last member (2), not the default
    ''' as it is in DurataCarico.
    ''' </summary>
    Skempton = 0
    Jamiolkowski = 1
    Media = 2
  End Enum

  ''' <summary>
  ''' Profondità di influenza
  ''' </summary>
  <Serializable()> Public Enum ProfonditaInfluenza
    ''' <summary>
    ''' Automatico is 0, so an unassigned ProfonditaInfluenza field means Automatico.
    ''' </summary>
    Automatico = 0
    Specificata = 1
  End Enum
#End Region

#Region "Classi..."
  Partial Friend Class RisCedimenti
    Implements ICloneable
    Implements IXmlConvertibile

    ''Sviluppo metodo Burland e Burbidge (1985)
    'Indicazioni valutazione parametro d'influenza (zi_rbur) attraverso l'utilizzo di Nspt
    'Riferimento come limite inferiore della base dello strato la tabella secondo il metodo di Terzaghi-Peck

    ''Sviluppo metodo Schmertmann (1970)

    ''Sviluppo metodo Berardi & Lancellotta (1991)

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      ' Equality is by value: the 38 values that ConvertiInXml writes are compared in turn, and
      ' the first difference returns False.
      If obj Is Nothing Then Return False
      If Not (TypeOf obj Is RisCedimenti) Then Return False
      Dim altro As RisCedimenti = CType(obj, RisCedimenti)
      ' Doubles are compared with <>, so a NaN in any of them makes Equals return False, even
      ' against a fresh Clone of the same instance.
      If Me.m_rbur_zi <> altro.m_rbur_zi Then Return False
      If Me.m_rbur_nspt_dim <> altro.m_rbur_nspt_dim Then Return False
      If Me.m_rbur_nspt_n <> altro.m_rbur_nspt_n Then Return False
      If Me.m_rbur_nspt_med <> altro.m_rbur_nspt_med Then Return False
      If Me.m_rbur_ic <> altro.m_rbur_ic Then Return False
      If Me.m_rbur_q1 <> altro.m_rbur_q1 Then Return False
      If Me.m_rbur_s1v0 <> altro.m_rbur_s1v0 Then Return False
      If Me.m_rbur_s1vp <> altro.m_rbur_s1vp Then Return False
      If Me.m_rbur_s <> altro.m_rbur_s Then Return False
      If Me.m_rbur_fs <> altro.m_rbur_fs Then Return False
      If Me.m_rbur_fh <> altro.m_rbur_fh Then Return False
      If Me.m_rbur_ft <> altro.m_rbur_ft Then Return False
      If Me.m_rbur_st <> altro.m_rbur_st Then Return False
      If Me.m_rsch_zimax <> altro.m_rsch_zimax Then Return False
      If Me.m_rsch_zinul <> altro.m_rsch_zinul Then Return False
      If Me.m_rsch_ibase <> altro.m_rsch_ibase Then Return False
      If Me.m_rsch_q1 <> altro.m_rsch_q1 Then Return False
      If Me.m_rsch_dq <> altro.m_rsch_dq Then Return False
      If Me.m_rsch_sig1v0 <> altro.m_rsch_sig1v0 Then Return False
      If Me.m_rsch_imax <> altro.m_rsch_imax Then Return False
      If Me.m_rsch_sig1vi <> altro.m_rsch_sig1vi Then Return False
      If Me.m_rsch_s <> altro.m_rsch_s Then Return False
      If Me.m_rsch_c1 <> altro.m_rsch_c1 Then Return False
      If Me.m_rsch_c2 <> altro.m_rsch_c2 Then Return False
      If Me.m_rsch_s2 <> altro.m_rsch_s2 Then Return False
      If Me.m_rber_zi <> altro.m_rber_zi Then Return False
      If Me.m_rber_s1v0 <> altro.m_rber_s1v0 Then Return False
      If Me.m_rber_ds1v0 <> altro.m_rber_ds1v0 Then Return False
      If Me.m_rber_q1 <> altro.m_rber_q1 Then Return False
      If Me.m_rber_dq <> altro.m_rber_dq Then Return False
      If Me.m_rber_nspt_med <> altro.m_rber_nspt_med Then Return False
      If Me.m_rber_qc_med <> altro.m_rber_qc_med Then Return False
      If Me.m_rber_dr <> altro.m_rber_dr Then Return False
      If Me.m_rber_ir <> altro.m_rber_ir Then Return False
      If Me.m_rber_e01 <> altro.m_rber_e01 Then Return False
      If Me.m_rber_ke <> altro.m_rber_ke Then Return False
      If Me.m_rber_s <> altro.m_rber_s Then Return False
      If Me.m_roid <> altro.m_roid Then Return False
      Return True
    End Function

    ''' <summary>
    ''' The interface form returns the typed Clone as Object, so both paths give the same copy.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
      Return Me.Clone()
    End Function

    Public Function Clone() As RisCedimenti
      ' MemberwiseClone copies each field, so the new instance starts with the same numbers and
      ' flags, and changing the copy leaves the original unchanged.
      Return CType(Me.MemberwiseClone, RisCedimenti)
    End Function

    ''' <summary>
    ''' The reader accepts nothing nested, so an element that only has attributes is the whole
    ''' format for this class.
    ''' </summary>
    Friend Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
      wrt.WriteStartElement("ModCedoGran_RisCedimenti", ns_uri)
      ' versione must stay the first attribute written, because ConvertiDaXml reads it with
      ' MoveToFirstAttribute and throws if another attribute comes first.
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("rbur_zi", ns_uri, XmlConvert.ToString(Me.m_rbur_zi))
      wrt.WriteAttributeString("rbur_nspt_dim", ns_uri, XmlConvert.ToString(Me.m_rbur_nspt_dim))
      wrt.WriteAttributeString("rbur_nspt_n", ns_uri, XmlConvert.ToString(Me.m_rbur_nspt_n))
      wrt.WriteAttributeString("rbur_nspt_med", ns_uri, XmlConvert.ToString(Me.m_rbur_nspt_med))
      wrt.WriteAttributeString("rbur_ic", ns_uri, XmlConvert.ToString(Me.m_rbur_ic))
      wrt.WriteAttributeString("rbur_q1", ns_uri, XmlConvert.ToString(Me.m_rbur_q1))
      wrt.WriteAttributeString("rbur_s1v0", ns_uri, XmlConvert.ToString(Me.m_rbur_s1v0))
      wrt.WriteAttributeString("rbur_s1vp", ns_uri, XmlConvert.ToString(Me.m_rbur_s1vp))
      wrt.WriteAttributeString("rbur_s", ns_uri, XmlConvert.ToString(Me.m_rbur_s))
      wrt.WriteAttributeString("rbur_fs", ns_uri, XmlConvert.ToString(Me.m_rbur_fs))
      wrt.WriteAttributeString("rbur_fh", ns_uri, XmlConvert.ToString(Me.m_rbur_fh))
      wrt.WriteAttributeString("rbur_ft", ns_uri, XmlConvert.ToString(Me.m_rbur_ft))
      wrt.WriteAttributeString("rbur_st", ns_uri, XmlConvert.ToString(Me.m_rbur_st))

      wrt.WriteAttributeString("rsch_zimax", ns_uri, XmlConvert.ToString(Me.m_rsch_zimax))
      wrt.WriteAttributeString("rsch_zinul", ns_uri, XmlConvert.ToString(Me.m_rsch_zinul))
      wrt.WriteAttributeString("rsch_ibase", ns_uri, XmlConvert.ToString(Me.m_rsch_ibase))
      wrt.WriteAttributeString("rsch_q1", ns_uri, XmlConvert.ToString(Me.m_rsch_q1))
      wrt.WriteAttributeString("rsch_dq", ns_uri, XmlConvert.ToString(Me.m_rsch_dq))
      wrt.WriteAttributeString("rsch_sig1v0", ns_uri, XmlConvert.ToString(Me.m_rsch_sig1v0))
      wrt.WriteAttributeString("rsch_imax", ns_uri, XmlConvert.ToString(Me.m_rsch_imax))
      wrt.WriteAttributeString("rsch_sig1vi", ns_uri, XmlConvert.ToString(Me.m_rsch_sig1vi))
      wrt.WriteAttributeString("rsch_s", ns_uri, XmlConvert.ToString(Me.m_rsch_s))
      wrt.WriteAttributeString("rsch_c1", ns_uri, XmlConvert.ToString(Me.m_rsch_c1))
      wrt.WriteAttributeString("rsch_c2", ns_uri, XmlConvert.ToString(Me.m_rsch_c2))
      wrt.WriteAttributeString("rsch_s2", ns_uri, XmlConvert.ToString(Me.m_rsch_s2))

      wrt.WriteAttributeString("rber_zi", ns_uri, XmlConvert.ToString(Me.m_rber_zi))
      wrt.WriteAttributeString("rber_s1v0", ns_uri, XmlConvert.ToString(Me.m_rber_s1v0))
      wrt.WriteAttributeString("rber_ds1v0", ns_uri, XmlConvert.ToString(Me.m_rber_ds1v0))
      wrt.WriteAttributeString("rber_q1", ns_uri, XmlConvert.ToString(Me.m_rber_q1))
      wrt.WriteAttributeString("rber_dq", ns_uri, XmlConvert.ToString(Me.m_rber_dq))
      wrt.WriteAttributeString("rber_nspt_med", ns_uri, XmlConvert.ToString(Me.m_rber_nspt_med))
      wrt.WriteAttributeString("rber_qc_med", ns_uri, XmlConvert.ToString(Me.m_rber_qc_med))
      wrt.WriteAttributeString("rber_dr", ns_uri, XmlConvert.ToString(Me.m_rber_dr))
      wrt.WriteAttributeString("rber_ir", ns_uri, XmlConvert.ToString(Me.m_rber_ir))
      wrt.WriteAttributeString("rber_e01", ns_uri, XmlConvert.ToString(Me.m_rber_e01))
      wrt.WriteAttributeString("rber_ke", ns_uri, XmlConvert.ToString(Me.m_rber_ke))
      ' This attribute is named m_rber_s, unlike the others in its group; ConvertiDaXml accepts
      ' both this name and rber_s, so renaming it here would keep old files readable.
      wrt.WriteAttributeString("m_rber_s", ns_uri, XmlConvert.ToString(Me.m_rber_s))

      wrt.WriteAttributeString("roid", ns_uri, XmlConvert.ToString(Me.m_roid))
      wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The explicit interface members only forward to the Friend methods, so the format is defined
    ''' in one place.
    ''' </summary>
    Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      Me.ConvertiInXml(wrt, ns_uri)
    End Sub

    Friend Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
      ' rdr points to "ModCedoGran_RisCedimenti"
      If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModCedoGran_RisCedimenti" Then Throw New ErrXmlConvNomeElementoException("ModCedoGran_RisCedimenti", rdr.LocalName)
      ' rdr points to Element ("ModCedoGran_RisCedimenti")
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModCedoGran_RisCedimenti", "versione")
      ' Only the exact string "1.0" is accepted; any other version stops the read before any field
      ' is changed.
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModCedoGran_RisCedimenti", rdr.Value)
      ' content
      Do While rdr.MoveToNextAttribute
        ' Attributes are matched by local name only, ignoring namespace and prefix. Names that are
        ' not listed are skipped without error. A field whose attribute is missing keeps its
        ' current value, so reading into a used instance can leave old results in place.
        Select Case rdr.LocalName
          'BURLAND & BURBIDGE
          Case "rbur_zi" : Me.m_rbur_zi = XmlConvert.ToDouble(rdr.Value)
          ' ToBoolean accepts "true", "false", "1" or "0" and throws a FormatException for other
          ' text, leaving the fields that were already read in place.
          Case "rbur_nspt_dim" : Me.m_rbur_nspt_dim = XmlConvert.ToBoolean(rdr.Value)
          ' Read as Int32, so text with a fractional part such as "3.5" throws instead of being
          ' rounded.
          Case "rbur_nspt_n" : Me.m_rbur_nspt_n = XmlConvert.ToInt32(rdr.Value)
          Case "rbur_nspt_med" : Me.m_rbur_nspt_med = XmlConvert.ToDouble(rdr.Value)
          Case "rbur_ic" : Me.m_rbur_ic = XmlConvert.ToDouble(rdr.Value)
          Case "rbur_q1" : Me.m_rbur_q1 = XmlConvert.ToDouble(rdr.Value)
          Case "rbur_s1v0" : Me.m_rbur_s1v0 = XmlConvert.ToDouble(rdr.Value)
          Case "rbur_s1vp" : Me.m_rbur_s1vp = XmlConvert.ToDouble(rdr.Value)
          Case "rbur_s" : Me.m_rbur_s = XmlConvert.ToDouble(rdr.Value)
          Case "rbur_fs" : Me.m_rbur_fs = XmlConvert.ToDouble(rdr.Value)
          Case "rbur_fh" : Me.m_rbur_fh = XmlConvert.ToDouble(rdr.Value)
          Case "rbur_ft" : Me.m_rbur_ft = XmlConvert.ToDouble(rdr.Value)
          Case "rbur_st" : Me.m_rbur_st = XmlConvert.ToDouble(rdr.Value)
            'SCHMERTMANN
          Case "rsch_zimax" : Me.m_rsch_zimax = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_zinul" : Me.m_rsch_zinul = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_ibase" : Me.m_rsch_ibase = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_q1" : Me.m_rsch_q1 = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_dq" : Me.m_rsch_dq = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_sig1v0" : Me.m_rsch_sig1v0 = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_imax" : Me.m_rsch_imax = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_sig1vi" : Me.m_rsch_sig1vi = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_s" : Me.m_rsch_s = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_c1" : Me.m_rsch_c1 = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_c2" : Me.m_rsch_c2 = XmlConvert.ToDouble(rdr.Value)
          Case "rsch_s2" : Me.m_rsch_s2 = XmlConvert.ToDouble(rdr.Value)
            'BERARDI & LANCELLOTTA
          Case "rber_zi" : Me.m_rber_zi = XmlConvert.ToDouble(rdr.Value)
          Case "rber_s1v0" : Me.m_rber_s1v0 = XmlConvert.ToDouble(rdr.Value)
          Case "rber_ds1v0" : Me.m_rber_ds1v0 = XmlConvert.ToDouble(rdr.Value)
          Case "rber_q1" : Me.m_rber_q1 = XmlConvert.ToDouble(rdr.Value)
          Case "rber_dq" : Me.m_rber_dq = XmlConvert.ToDouble(rdr.Value)
          Case "rber_nspt_med" : Me.m_rber_nspt_med = XmlConvert.ToDouble(rdr.Value)
          Case "rber_qc_med" : Me.m_rber_qc_med = XmlConvert.ToDouble(rdr.Value)
          ' Unlike the Doubles around it, rber_dr is parsed as Int32.
          Case "rber_dr" : Me.m_rber_dr = XmlConvert.ToInt32(rdr.Value)
          Case "rber_ir" : Me.m_rber_ir = XmlConvert.ToDouble(rdr.Value)
          Case "rber_e01" : Me.m_rber_e01 = XmlConvert.ToDouble(rdr.Value)
          Case "rber_ke" : Me.m_rber_ke = XmlConvert.ToDouble(rdr.Value)
          ' Both attribute names fill the same field; if both are present, the one that comes
          ' later in the element wins.
          Case "rber_s", "m_rber_s" : Me.m_rber_s = XmlConvert.ToDouble(rdr.Value)
            'OEDOMETRO INCREMENTALE
          Case "roid" : Me.m_roid = XmlConvert.ToBoolean(rdr.Value)
        End Select
      Loop
      ' rdr points to Element ("ModCedoGran_RisCedimenti")
      rdr.Skip()
      ' rdr points to next node
    End Sub

    Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Me.ConvertiDaXml(rdr, ns_uri)
    End Sub

    ''' <summary>
    ''' Gives the name that matches the element ConvertiInXml writes, with a prefix added when one
    ''' is given: a prefix of "ns" gives "ns:ModCedoGran_RisCedimenti", and a null or empty prefix
    ''' gives the bare name.
    ''' </summary>
    Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "ModCedoGran_RisCedimenti"
      Else
        Return ns_prefix & ":ModCedoGran_RisCedimenti"
      End If
    End Function

  End Class

#End Region

End Class
