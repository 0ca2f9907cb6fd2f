' Holds drawing settings: a hatch scale, text-height, arrow-size and line-thickness coefficients
' for pressure vectors, resultant vectors and checks, a flag for drawing pressure vectors, and
' thirteen colours for resultant forces. The constructor and ReimpostaValori set the defaults, and
' CreaParametriDefault builds a parameter tree with the same defaults. EseguiLetturaValori and
' EseguiScritturaValori copy each field to and from a fixed per-type index in that tree. The XML
' methods write and read the same fields as attributes, and EseguiControllo reports any
' coefficient that is not positive. Any new field must be added consistently to all of these
' methods, and to Equals.
Imports System.Drawing
Imports System.Xml

''' <summary>
''' Overrides the ModOpzioni hooks for validation, reset, exchange with a parameter set, cloning and
''' XML conversion; the fields declared here are nine Single coefficients, one Boolean and thirteen
''' Color values.
''' </summary>
<Serializable()> Public NotInheritable Class ModSpintaMuroOpzioni
  Inherits ModOpzioni

#Region " Tipi "

#End Region ' Tipi

#Region " Nomi XML "

  ''' <summary>
  ''' Builds the qualified element name used in XML. For example, ns_prefix "sm" gives
  ''' "sm:ModSpintaMuroOpzioni".
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' A null or empty prefix yields the bare local name, with no leading colon.
    If String.IsNullOrEmpty(ns_prefix) Then Return "ModSpintaMuroOpzioni"
    Return ns_prefix & ":ModSpintaMuroOpzioni"
  End Function

#End Region ' Nomi XML

#Region " Parametri "

  ''' <summary>
  ''' Returns a new parameter tree whose defaults equal those assigned in ReimpostaValori. The first
  ''' argument of each Aggiungi call is the index used by EseguiLetturaValori and
  ''' EseguiScritturaValori, so changing an index here requires the same change there.
  ''' </summary>
  Public Shared Function CreaParametriDefault() As PrmParametri
    Dim r As New PrmParametri("Opzioni SpintaMuro")
    ' All parameters sit under a single branch, split into the folders Muro, Pressioni, Risultanti
    ' and Verifiche.
    Dim mr As PrmParRamo = r.AggiungiRamo("Disegno")
    Dim mc As PrmParCartella
    ' Disegno
    mc = mr.AggiungiCartella("Muro")
    ' Indices are counted separately per type, so Double 1 and Boolean 0 coexist. This class never
    ' uses Double index 0, and index 9 is registered here in the Muro folder even though it is
    ' numbered last.
    mc.AggiungiParDoubleConvalidaMin(1, "Scala retinatura.", UMis.Dimensione.Nessuna, 0.1, 0)                   ' ModSpintaMuroOpzioni.DisScaPiaMur
    mc.AggiungiParDoubleConvalidaMin(9, "Coefficiente per altezza testi quote.", UMis.Dimensione.Nessuna, 2, 0) ' ModSpintaMuroOpzioni.DisAltTesQuo
    mc = mr.AggiungiCartella("Pressioni")
    ' This is the only Boolean parameter, index 0, which is why the Boolean count check compares
    ' against 0.
    mc.AggiungiParBoolean(0, "Disegna i vettori.", False)                                                      ' ModSpintaMuroOpzioni.DisDisVetPre
    mc.AggiungiParDoubleConvalidaMin(2, "Coefficiente per altezza testi.", UMis.Dimensione.Nessuna, 0.5, 0)            ' ModSpintaMuroOpzioni.DisAltTesVetPre
    mc.AggiungiParDoubleConvalidaMin(3, "Coefficiente per dimensione freccia.", UMis.Dimensione.Nessuna, 0.5, 0)       ' ModSpintaMuroOpzioni.DisDimFreVetPre
    mc.AggiungiParDoubleConvalidaMin(4, "Coefficiente per spessore linea.", UMis.Dimensione.Nessuna, 0.25, 0)          ' ModSpintaMuroOpzioni.DisSpeLinVetPre
    mc = mr.AggiungiCartella("Risultanti")
    ' Resultant-vector coefficients default much larger than pressure-vector ones, for example
    ' text 6 against 0.5 and arrow 3 against 0.5.
    mc.AggiungiParDoubleConvalidaMin(5, "Coefficiente per altezza testi.", UMis.Dimensione.Nessuna, 6, 0)              ' ModSpintaMuroOpzioni.DisAltTesVetRis
    mc.AggiungiParDoubleConvalidaMin(6, "Coefficiente per dimensione freccia.", UMis.Dimensione.Nessuna, 3, 0)         ' ModSpintaMuroOpzioni.DisDimFreVetRis
    mc.AggiungiParDoubleConvalidaMin(7, "Coefficiente per spessore linea.", UMis.Dimensione.Nessuna, 0.8, 0)           ' ModSpintaMuroOpzioni.DisSpeLinVetRis
    ' Colours occupy indices 0 to 12 in declaration order. Several share a default, such as Green
    ' for indices 0, 5, 7 and 8.
    mc.AggiungiParColor(0, "Colore risultante statica terreno per la verifica (attiva).", Color.Green)         ' ModSpintaMuroOpzioni.DisColTsa
    mc.AggiungiParColor(1, "Colore risultante statica acqua per la verifica (attiva).", Color.Blue)            ' ModSpintaMuroOpzioni.DisColAsa
    mc.AggiungiParColor(2, "Colore componente dinamica netta terreno per la verifica (attiva).", Color.Red)    ' ModSpintaMuroOpzioni.DisColTda
    mc.AggiungiParColor(3, "Colore componente dinamica netta acqua per la verifica (attiva).", Color.Orange)   ' ModSpintaMuroOpzioni.DisColAda
    mc.AggiungiParColor(4, "Colore risultante spinta statica dei carichi applicati a monte per la verifica.", Color.Gray) ' ModSpintaMuroOpzioni.DisColCsm
    mc.AggiungiParColor(5, "Colore risultante statica terreno per la verifica (passiva).", Color.Green)        ' ModSpintaMuroOpzioni.DisColTsp
    mc.AggiungiParColor(6, "Colore risultante statica acqua per la verifica (passiva).", Color.Blue)           ' ModSpintaMuroOpzioni.DisColAsp
    mc.AggiungiParColor(7, "Colore risultante peso proprio totale terreno a monte per la verifica.", Color.Green) ' ModSpintaMuroOpzioni.DisColPpm
    mc.AggiungiParColor(8, "Colore risultante peso proprio totale terreno a valle per la verifica.", Color.Green) ' ModSpintaMuroOpzioni.DisColPpv
    mc.AggiungiParColor(9, "Colore risultante sottospinta idraulica sotto la base inferiore per la verifica.", Color.Blue) ' ModSpintaMuroOpzioni.DisColSsi
    mc.AggiungiParColor(10, "Colore peso muro statico per la verifica.", Color.Yellow)                          ' ModSpintaMuroOpzioni.DisColMs
    mc.AggiungiParColor(11, "Colore componente dinamica netta muro per la verifica.", Color.Violet)             ' ModSpintaMuroOpzioni.DisColMd
    ' Index 12 is the highest Color index, matching the "< 12" checks in the read and write
    ' methods.
    mc.AggiungiParColor(12, "Colore reazione risultante del terreno.", Color.Black)             ' ModSpintaMuroOpzioni.DisColRt
    mc = mr.AggiungiCartella("Verifiche")
    mc.AggiungiParDoubleConvalidaMin(8, "Coefficiente per altezza testi.", UMis.Dimensione.Nessuna, 6, 0) ' ModSpintaMuroOpzioni.DisAltTesRis
    Return r
  End Function

#End Region ' Parametri

#Region " Costruttori "

  ''' <summary>
  ''' Friend limits creation to the same assembly. Calling ReimpostaValori gives a new instance the
  ''' same values as the defaults in CreaParametriDefault.
  ''' </summary>
  Friend Sub New()
    ' Imposta i valori predefiniti.
    ReimpostaValori()
  End Sub

#End Region ' Costruttori

#Region " Funzioni Interne "

#End Region ' Funzioni Interne

#Region " Funzioni Protette "

  ''' <summary>
  ''' Reports each of the nine Single coefficients that is zero or negative through aee, one report
  ''' per bad value. The Boolean and the colours are not checked.
  ''' </summary>
  Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)
    ' Controlli DisScaPiaMur
    If Me.m_dis_srm <= 0 Then
      ' Each report passes the offending value and the lower limit 0, so a value of -0.5 is
      ' reported against limit 0.
      aee.ErroreNumeroOltreLimiteInf("Scala piastrella retino muro non valida.", Me.m_dis_srm, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    End If
    ' Controlli DisAltTesQuo
    If Me.m_dis_atqu <= 0 Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi quote non valida.", Me.m_dis_atqu, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    End If
    ' Controlli DisAltTesVetPre
    If Me.m_dis_atvp <= 0 Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi vettori pressioni non valida.", Me.m_dis_atvp, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    End If
    ' Controlli DisDimFreVetPre
    If Me.m_dis_dmvp <= 0 Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per dimensione freccia vettori pressioni non valida.", Me.m_dis_dmvp, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    End If
    ' Controlli DisSpeLinVetPre
    If Me.m_dis_slvp <= 0 Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore linea vettori pressioni non valido.", Me.m_dis_slvp, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    End If
    ' Controlli DisAltTesVetRis
    If Me.m_dis_atvr <= 0 Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi vettori risultanti non valida.", Me.m_dis_atvr, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    End If
    ' Controlli DisDimFreVetRis
    If Me.m_dis_dmvr <= 0 Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per dimensione freccia vettori risultanti non valida.", Me.m_dis_dmvr, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    End If
    ' Controlli DisSpeLinVetRis
    If Me.m_dis_slvr <= 0 Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore linea vettori risultanti non valido.", Me.m_dis_slvr, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    End If
    ' Controlli DisAltTesRis
    If Me.m_dis_atpr <= 0 Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi verifiche non valida.", Me.m_dis_atpr, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    End If
  End Sub

  ''' <summary>
  ''' Assigns every field declared in this class. It is used by the constructor and can be called
  ''' later to restore defaults.
  ''' </summary>
  Public Overrides Sub ReimpostaValori()
    Me.m_dis_srm = 0.1
    Me.m_dis_atqu = 2
    ' Pressure vectors are not drawn by default.
    Me.m_dis_advp = False
    Me.m_dis_atvp = 0.5
    Me.m_dis_dmvp = 0.5
    Me.m_dis_slvp = 0.25
    Me.m_dis_atvr = 6
    Me.m_dis_dmvr = 3
    Me.m_dis_slvr = 0.8
    Me.m_dis_atpr = 6
    Me.m_dis_ctsa = Color.Green
    Me.m_dis_casa = Color.Blue
    Me.m_dis_ctda = Color.Red
    Me.m_dis_cada = Color.Orange
    Me.m_dis_ccsm = Color.Gray
    Me.m_dis_ctsp = Color.Green
    Me.m_dis_casp = Color.Blue
    Me.m_dis_cppm = Color.Green
    Me.m_dis_cppv = Color.Green
    Me.m_dis_cssi = Color.Blue
    Me.m_dis_cms = Color.Yellow
    Me.m_dis_cmd = Color.Violet
    Me.m_dis_crt = Color.Black
  End Sub

  ''' <summary>
  ''' Copies values from the parameter tree into the fields by fixed index. The count checks compare
  ''' against the highest index read per type, 9 for Double, 12 for Color and 0 for Boolean, so a
  ''' tree with fewer entries is reported through aee.
  ''' </summary>
  Protected Overrides Sub EseguiLetturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
    ' Controlla i tipi minimi.
    If prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 9 Then aee.Errore("Numero di parametri ""Double"" insufficiente.", Err.LivelloErrore.Normale)
    ' A tree built by CreaParametriDefault has Color indices up to 12 and passes this check.
    If prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 12 Then aee.Errore("Numero di parametri ""Color"" insufficiente.", Err.LivelloErrore.Normale)
    If prm.IndiceMax(PrmParametro.TipoParametro.ValBoolean) < 0 Then aee.Errore("Numero di parametri ""Boolean"" insufficiente.", Err.LivelloErrore.Normale)
    ' Disegno
    Me.m_dis_srm = prm.ParDouble(1)
    ' Double index 9 maps to m_dis_atqu, not to the last coefficient in field order; keep this
    ' mapping identical to CreaParametriDefault and EseguiScritturaValori.
    Me.m_dis_atqu = prm.ParDouble(9)
    Me.m_dis_advp = prm.ParBoolean(0)
    Me.m_dis_atvp = prm.ParDouble(2)
    Me.m_dis_dmvp = prm.ParDouble(3)
    Me.m_dis_slvp = prm.ParDouble(4)
    Me.m_dis_atvr = prm.ParDouble(5)
    Me.m_dis_dmvr = prm.ParDouble(6)
    Me.m_dis_slvr = prm.ParDouble(7)
    Me.m_dis_atpr = prm.ParDouble(8)
    Me.m_dis_ctsa = prm.ParColor(0)
    Me.m_dis_casa = prm.ParColor(1)
    Me.m_dis_ctda = prm.ParColor(2)
    Me.m_dis_cada = prm.ParColor(3)
    Me.m_dis_ccsm = prm.ParColor(4)
    Me.m_dis_ctsp = prm.ParColor(5)
    Me.m_dis_casp = prm.ParColor(6)
    Me.m_dis_cppm = prm.ParColor(7)
    Me.m_dis_cppv = prm.ParColor(8)
    Me.m_dis_cssi = prm.ParColor(9)
    Me.m_dis_cms = prm.ParColor(10)
    Me.m_dis_cmd = prm.ParColor(11)
    Me.m_dis_crt = prm.ParColor(12)
  End Sub

  ''' <summary>
  ''' Mirrors EseguiLetturaValori with the same checks and indices, writing the fields back into the
  ''' tree.
  ''' </summary>
  Protected Overrides Sub EseguiScritturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
    ' Controlla i tipi minimi.
    If prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 9 Then aee.Errore("Numero di parametri ""Double"" insufficiente.", Err.LivelloErrore.Normale)
    If prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 12 Then aee.Errore("Numero di parametri ""Color"" insufficiente.", Err.LivelloErrore.Normale)
    If prm.IndiceMax(PrmParametro.TipoParametro.ValBoolean) < 0 Then aee.Errore("Numero di parametri ""Boolean"" insufficiente.", Err.LivelloErrore.Normale)
    ' Disegno
    prm.ParDouble(1) = Me.m_dis_srm
    prm.ParDouble(9) = Me.m_dis_atqu
    ' The single Boolean goes to index 0, as in EseguiLetturaValori.
    prm.ParBoolean(0) = Me.m_dis_advp
    prm.ParDouble(2) = Me.m_dis_atvp
    prm.ParDouble(3) = Me.m_dis_dmvp
    prm.ParDouble(4) = Me.m_dis_slvp
    prm.ParDouble(5) = Me.m_dis_atvr
    prm.ParDouble(6) = Me.m_dis_dmvr
    prm.ParDouble(7) = Me.m_dis_slvr
    prm.ParDouble(8) = Me.m_dis_atpr
    prm.ParColor(0) = Me.m_dis_ctsa
    prm.ParColor(1) = Me.m_dis_casa
    prm.ParColor(2) = Me.m_dis_ctda
    prm.ParColor(3) = Me.m_dis_cada
    prm.ParColor(4) = Me.m_dis_ccsm
    prm.ParColor(5) = Me.m_dis_ctsp
    prm.ParColor(6) = Me.m_dis_casp
    prm.ParColor(7) = Me.m_dis_cppm
    prm.ParColor(8) = Me.m_dis_cppv
    prm.ParColor(9) = Me.m_dis_cssi
    prm.ParColor(10) = Me.m_dis_cms
    prm.ParColor(11) = Me.m_dis_cmd
    prm.ParColor(12) = Me.m_dis_crt
  End Sub

  ''' <summary>
  ''' MemberwiseClone copies every field. Those declared here are Single, Boolean and the Color
  ''' structure, so the clone gets its own copies of them.
  ''' </summary>
  Public Overrides Function Clone() As ModOpzioni
    Return DirectCast(Me.MemberwiseClone, ModSpintaMuroOpzioni)
  End Function

  ''' <summary>
  ''' Writes one ModSpintaMuroOpzioni element with a versione attribute of "1.0" first, one
  ''' attribute per field, and then the Campi content as child nodes. ConvertiDerivataDaXml depends
  ''' on versione being the first attribute.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As Campi)

    ' Inizio.
    wrt.WriteStartElement("ModSpintaMuroOpzioni", ns_uri)

    ' Versione.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    ' Dati.
    wrt.WriteAttributeString("dis_srm", ns_uri, XmlConvert.ToString(Me.m_dis_srm))
    ' XmlConvert formats independently of the current culture, so 0.25 is always written with a
    ' dot and reads back the same on any locale.
    wrt.WriteAttributeString("dis_atqu", ns_uri, XmlConvert.ToString(Me.m_dis_atqu))
    wrt.WriteAttributeString("dis_advp", ns_uri, XmlConvert.ToString(Me.m_dis_advp))
    wrt.WriteAttributeString("dis_atvp", ns_uri, XmlConvert.ToString(Me.m_dis_atvp))
    wrt.WriteAttributeString("dis_dmvp", ns_uri, XmlConvert.ToString(Me.m_dis_dmvp))
    wrt.WriteAttributeString("dis_slvp", ns_uri, XmlConvert.ToString(Me.m_dis_slvp))
    wrt.WriteAttributeString("dis_atvr", ns_uri, XmlConvert.ToString(Me.m_dis_atvr))
    wrt.WriteAttributeString("dis_dmvr", ns_uri, XmlConvert.ToString(Me.m_dis_dmvr))
    wrt.WriteAttributeString("dis_slvr", ns_uri, XmlConvert.ToString(Me.m_dis_slvr))
    wrt.WriteAttributeString("dis_atpr", ns_uri, XmlConvert.ToString(Me.m_dis_atpr))
    ' Colours are stored as the signed 32-bit ARGB integer, which drops any colour name. Opaque
    ' colours therefore usually appear as negative numbers.
    wrt.WriteAttributeString("dis_ctsa", ns_uri, XmlConvert.ToString(Me.m_dis_ctsa.ToArgb))
    wrt.WriteAttributeString("dis_casa", ns_uri, XmlConvert.ToString(Me.m_dis_casa.ToArgb))
    wrt.WriteAttributeString("dis_ctda", ns_uri, XmlConvert.ToString(Me.m_dis_ctda.ToArgb))
    wrt.WriteAttributeString("dis_cada", ns_uri, XmlConvert.ToString(Me.m_dis_cada.ToArgb))
    wrt.WriteAttributeString("dis_ccsm", ns_uri, XmlConvert.ToString(Me.m_dis_ccsm.ToArgb))
    wrt.WriteAttributeString("dis_ctsp", ns_uri, XmlConvert.ToString(Me.m_dis_ctsp.ToArgb))
    wrt.WriteAttributeString("dis_casp", ns_uri, XmlConvert.ToString(Me.m_dis_casp.ToArgb))
    wrt.WriteAttributeString("dis_cppm", ns_uri, XmlConvert.ToString(Me.m_dis_cppm.ToArgb))
    wrt.WriteAttributeString("dis_cppv", ns_uri, XmlConvert.ToString(Me.m_dis_cppv.ToArgb))
    wrt.WriteAttributeString("dis_cssi", ns_uri, XmlConvert.ToString(Me.m_dis_cssi.ToArgb))
    wrt.WriteAttributeString("dis_cms", ns_uri, XmlConvert.ToString(Me.m_dis_cms.ToArgb))
    wrt.WriteAttributeString("dis_cmd", ns_uri, XmlConvert.ToString(Me.m_dis_cmd.ToArgb))
    wrt.WriteAttributeString("dis_crt", ns_uri, XmlConvert.ToString(Me.m_dis_crt.ToArgb))

    ' Campi.
    c.ConvertiInXml(wrt, ns_uri)

    ' Fine.
    wrt.WriteEndElement()

  End Sub

  ''' <summary>
  ''' Expects the reader on the ModSpintaMuroOpzioni element and throws if the name differs, if the
  ''' first attribute is not versione, or if the version is not "1.0". Afterwards it reads the
  ''' optional child content into Campi.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As Campi)

    ' Legge gli attributi dell'elemento.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModSpintaMuroOpzioni" Then Throw New ErrXmlConvNomeElementoException("ModSpintaMuroOpzioni", rdr.LocalName)
    ' Versione.
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModSpintaMuroOpzioni", "versione")
    ' Versione 1.0.
    If rdr.Value = "1.0" Then
      ' Attributes are matched by local name only, so any prefix is ignored. Unknown names are
      ' skipped, and a missing attribute leaves its field at the value it had before the call.
      While rdr.MoveToNextAttribute
        Select Case rdr.LocalName
          ' Values are parsed as Single, matching the field type. A malformed number makes
          ' XmlConvert throw a FormatException.
          Case "dis_srm" : Me.m_dis_srm = XmlConvert.ToSingle(rdr.Value)
          Case "dis_atqu" : Me.m_dis_atqu = XmlConvert.ToSingle(rdr.Value)
          Case "dis_advp" : Me.m_dis_advp = XmlConvert.ToBoolean(rdr.Value)
          Case "dis_atvp" : Me.m_dis_atvp = XmlConvert.ToSingle(rdr.Value)
          Case "dis_dmvp" : Me.m_dis_dmvp = XmlConvert.ToSingle(rdr.Value)
          Case "dis_slvp" : Me.m_dis_slvp = XmlConvert.ToSingle(rdr.Value)
          Case "dis_atvr" : Me.m_dis_atvr = XmlConvert.ToSingle(rdr.Value)
          Case "dis_dmvr" : Me.m_dis_dmvr = XmlConvert.ToSingle(rdr.Value)
          Case "dis_slvr" : Me.m_dis_slvr = XmlConvert.ToSingle(rdr.Value)
          Case "dis_atpr" : Me.m_dis_atpr = XmlConvert.ToSingle(rdr.Value)
          ' FromArgb rebuilds the colour from the integer written by ConvertiDerivataInXml; the
          ' result carries no name.
          Case "dis_ctsa" : Me.m_dis_ctsa = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_casa" : Me.m_dis_casa = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_ctda" : Me.m_dis_ctda = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_cada" : Me.m_dis_cada = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_ccsm" : Me.m_dis_ccsm = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_ctsp" : Me.m_dis_ctsp = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_casp" : Me.m_dis_casp = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_cppm" : Me.m_dis_cppm = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_cppv" : Me.m_dis_cppv = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_cssi" : Me.m_dis_cssi = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_cms" : Me.m_dis_cms = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_cmd" : Me.m_dis_cmd = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
          Case "dis_crt" : Me.m_dis_crt = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        End Select
      End While
      ' Returns from the attributes to the element itself, so the Depth taken next is the
      ' element's depth.
      rdr.MoveToElement()
    Else
      ' Versione non valida.
      Throw New ErrXmlConvVersioneException("ModSpintaMuroOpzioni", rdr.Value)
    End If
    ' Legge l'elemento interno.
    Dim depth As Integer = rdr.Depth
    ' Moves to the first node after the element's start tag.
    rdr.Read()
    ' A node at the same or a shallower depth means the element had no content, for example a
    ' self-closing element. Campi is then left untouched.
    If rdr.Depth <= depth Then Exit Sub
    ' Skips whitespace, comments and other non-element nodes until the first child element. It
    ' stops early if the element ends first.
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= depth Then Exit Sub
    End While
    ' The first child element is handed to Campi for its own conversion.
    c.ConvertiDaXml(rdr, ns_uri)
    ' Receives the depth recorded above so the reader can be taken out of this element.
    XmlConv.XmlEsciDaElemento(rdr, depth)

  End Sub

  ''' <summary>
  ''' Equality requires base equality, the same type and equal values for every field declared here.
  ''' Singles are compared exactly, so 0.1 and 0.10000001 differ.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' The base comparison runs first, so base-class fields must also match.
    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If Not TypeOf (obj) Is ModSpintaMuroOpzioni Then Return False
    Dim tobj As ModSpintaMuroOpzioni = DirectCast(obj, ModSpintaMuroOpzioni)
    If Me.m_dis_srm <> tobj.m_dis_srm Then Return False
    If Me.m_dis_atqu <> tobj.m_dis_atqu Then Return False
    If Me.m_dis_advp <> tobj.m_dis_advp Then Return False
    If Me.m_dis_atvp <> tobj.m_dis_atvp Then Return False
    If Me.m_dis_dmvp <> tobj.m_dis_dmvp Then Return False
    If Me.m_dis_slvp <> tobj.m_dis_slvp Then Return False
    If Me.m_dis_atvr <> tobj.m_dis_atvr Then Return False
    If Me.m_dis_dmvr <> tobj.m_dis_dmvr Then Return False
    If Me.m_dis_slvr <> tobj.m_dis_slvr Then Return False
    If Me.m_dis_atpr <> tobj.m_dis_atpr Then Return False
    ' Colours are compared by ARGB value rather than with Color equality. This lets Color.Green
    ' equal a colour rebuilt by FromArgb from XML, which Color equality would treat as different
    ' because only one is named.
    If Me.m_dis_ctsa.ToArgb <> tobj.m_dis_ctsa.ToArgb Then Return False
    If Me.m_dis_casa.ToArgb <> tobj.m_dis_casa.ToArgb Then Return False
    If Me.m_dis_ctda.ToArgb <> tobj.m_dis_ctda.ToArgb Then Return False
    If Me.m_dis_cada.ToArgb <> tobj.m_dis_cada.ToArgb Then Return False
    If Me.m_dis_ccsm.ToArgb <> tobj.m_dis_ccsm.ToArgb Then Return False
    If Me.m_dis_ctsp.ToArgb <> tobj.m_dis_ctsp.ToArgb Then Return False
    If Me.m_dis_casp.ToArgb <> tobj.m_dis_casp.ToArgb Then Return False
    If Me.m_dis_cppm.ToArgb <> tobj.m_dis_cppm.ToArgb Then Return False
    If Me.m_dis_cppv.ToArgb <> tobj.m_dis_cppv.ToArgb Then Return False
    If Me.m_dis_cssi.ToArgb <> tobj.m_dis_cssi.ToArgb Then Return False
    If Me.m_dis_cms.ToArgb <> tobj.m_dis_cms.ToArgb Then Return False
    If Me.m_dis_cmd.ToArgb <> tobj.m_dis_cmd.ToArgb Then Return False
    If Me.m_dis_crt.ToArgb <> tobj.m_dis_crt.ToArgb Then Return False
    Return True
  End Function

#End Region ' Funzioni Protette

#Region " Proprietà "

  ' Disegno
  Private m_dis_srm As Single
  ''' <summary>
  ''' Double parameter index 9 and XML attribute dis_atqu. ReimpostaValori sets it to 2.
  ''' </summary>
  Private m_dis_atqu As Single
  ''' <summary>
  ''' The only Boolean field, Boolean index 0 and attribute dis_advp.
  ''' </summary>
  Private m_dis_advp As Boolean
  Private m_dis_atvp As Single
  Private m_dis_dmvp As Single
  Private m_dis_slvp As Single
  Private m_dis_atvr As Single
  Private m_dis_dmvr As Single
  Private m_dis_slvr As Single
  Private m_dis_atpr As Single
  ''' <summary>
  ''' First of the thirteen colours, Color index 0. The others follow in index order through
  ''' m_dis_crt at index 12.
  ''' </summary>
  Private m_dis_ctsa As Color
  Private m_dis_casa As Color
  Private m_dis_ctda As Color
  Private m_dis_cada As Color
  Private m_dis_ccsm As Color
  Private m_dis_ctsp As Color
  Private m_dis_casp As Color
  Private m_dis_cppm As Color
  Private m_dis_cppv As Color
  Private m_dis_cssi As Color
  Private m_dis_cms As Color
  Private m_dis_cmd As Color
  ''' <summary>
  ''' Color index 12 and attribute dis_crt. ReimpostaValori sets it to Black.
  ''' </summary>
  Private m_dis_crt As Color
  ' Disegno
  Public Property DisScaPiaMur() As Single
    Get
      ' These properties read and write the fields directly with no validation. Out-of-range
      ' values are reported only when EseguiControllo runs.
      Return Me.m_dis_srm
    End Get
    Set(ByVal value As Single)
      Me.m_dis_srm = value
    End Set
  End Property
  Public Property DisAltTesQuo() As Single
    Get
      Return Me.m_dis_atqu
    End Get
    Set(ByVal value As Single)
      Me.m_dis_atqu = value
    End Set
  End Property
  ''' <summary>
  ''' Exposes the single Boolean. It is neither validated nor range-checked.
  ''' </summary>
  Public Property DisDisVetPre() As Boolean
    Get
      Return Me.m_dis_advp
    End Get
    Set(ByVal value As Boolean)
      Me.m_dis_advp = value
    End Set
  End Property
  Public Property DisAltTesVetPre() As Single
    Get
      Return Me.m_dis_atvp
    End Get
    Set(ByVal value As Single)
      Me.m_dis_atvp = value
    End Set
  End Property
  Public Property DisDimFreVetPre() As Single
    Get
      Return Me.m_dis_dmvp
    End Get
    Set(ByVal value As Single)
      Me.m_dis_dmvp = value
    End Set
  End Property
  Public Property DisSpeLinVetPre() As Single
    Get
      Return Me.m_dis_slvp
    End Get
    Set(ByVal value As Single)
      Me.m_dis_slvp = value
    End Set
  End Property
  Public Property DisAltTesVetRis() As Single
    Get
      Return Me.m_dis_atvr
    End Get
    Set(ByVal value As Single)
      Me.m_dis_atvr = value
    End Set
  End Property
  Public Property DisDimFreVetRis() As Single
    Get
      Return Me.m_dis_dmvr
    End Get
    Set(ByVal value As Single)
      Me.m_dis_dmvr = value
    End Set
  End Property
  Public Property DisSpeLinVetRis() As Single
    Get
      Return Me.m_dis_slvr
    End Get
    Set(ByVal value As Single)
      Me.m_dis_slvr = value
    End Set
  End Property
  Public Property DisAltTesRis() As Single
    Get
      Return Me.m_dis_atpr
    End Get
    Set(ByVal value As Single)
      Me.m_dis_atpr = value
    End Set
  End Property
  ''' <summary>
  ''' The colour properties likewise store any Color as given, including transparent ones.
  ''' </summary>
  Public Property DisColTsa() As Color
    Get
      Return Me.m_dis_ctsa
    End Get
    Set(ByVal value As Color)
      Me.m_dis_ctsa = value
    End Set
  End Property
  Public Property DisColAsa() As Color
    Get
      Return Me.m_dis_casa
    End Get
    Set(ByVal value As Color)
      Me.m_dis_casa = value
    End Set
  End Property
  Public Property DisColTda() As Color
    Get
      Return Me.m_dis_ctda
    End Get
    Set(ByVal value As Color)
      Me.m_dis_ctda = value
    End Set
  End Property
  Public Property DisColAda() As Color
    Get
      Return Me.m_dis_cada
    End Get
    Set(ByVal value As Color)
      Me.m_dis_cada = value
    End Set
  End Property
  Public Property DisColCsm() As Color
    Get
      Return Me.m_dis_ccsm
    End Get
    Set(ByVal value As Color)
      Me.m_dis_ccsm = value
    End Set
  End Property
  Public Property DisColTsp() As Color
    Get
      Return Me.m_dis_ctsp
    End Get
    Set(ByVal value As Color)
      Me.m_dis_ctsp = value
    End Set
  End Property
  Public Property DisColAsp() As Color
    Get
      Return Me.m_dis_casp
    End Get
    Set(ByVal value As Color)
      Me.m_dis_casp = value
    End Set
  End Property
  Public Property DisColPpm() As Color
    Get
      Return Me.m_dis_cppm
    End Get
    Set(ByVal value As Color)
      Me.m_dis_cppm = value
    End Set
  End Property
  Public Property DisColPpv() As Color
    Get
      Return Me.m_dis_cppv
    End Get
    Set(ByVal value As Color)
      Me.m_dis_cppv = value
    End Set
  End Property
  Public Property DisColSsi() As Color
    Get
      Return Me.m_dis_cssi
    End Get
    Set(ByVal value As Color)
      Me.m_dis_cssi = value
    End Set
  End Property
  Public Property DisColMs() As Color
    Get
      Return Me.m_dis_cms
    End Get
    Set(ByVal value As Color)
      Me.m_dis_cms = value
    End Set
  End Property
  Public Property DisColMd() As Color
    Get
      Return Me.m_dis_cmd
    End Get
    Set(ByVal value As Color)
      Me.m_dis_cmd = value
    End Set
  End Property
  ''' <summary>
  ''' Last colour property, backed by m_dis_crt at Color index 12.
  ''' </summary>
  Public Property DisColRt() As Color
    Get
      Return Me.m_dis_crt
    End Get
    Set(ByVal value As Color)
      Me.m_dis_crt = value
    End Set
  End Property

#End Region ' Proprietà

End Class
