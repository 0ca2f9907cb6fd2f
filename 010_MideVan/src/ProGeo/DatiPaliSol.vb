' Stores a ModPaliSol model with a field-less DatiPaliSol settings object and passes the model's
' computed results to files and to other modules. Every output path first calls Calcola on the
' model and then reads either the diagonal of its global matrix or the force sextets returned by
' Risultati.SestettoMax. SalvaFile stores the six diagonal values as text next to the model.
' EsportaInPrinera passes the same values, rounded, to a dialog. EsportaInISPali writes twelve
' sextets to a text file and then launches a protected external module on it. Loading, cloning and
' equality follow the same pattern as the elastic-pile pair.
Imports MideVan, MideVan.Sdc, MideVan03

Namespace ProGeo

''' <summary>Dati per l'impostazione dei parametri di calcolo dei pali elastici</summary>
<Serializable()> _
Public NotInheritable Class DatiPaliSol
  Implements ICloneable, IXmlConvertibile

#Region " Costruttori "

  ''' <summary>Costruttore di <c>DatiPaliSol</c> senza parametri.</summary>
  Public Sub New()

  End Sub

  ''' <summary>Costruttore di copia di <c>DatiPaliSol</c>.</summary>
  Public Sub New(ByVal d As DatiPaliSol)

  End Sub

#End Region

#Region " ICloneable "

  ''' <summary>
  ''' Private so that the typed Clone is the one callers see; both end in the copy constructor.
  ''' </summary>
  Private Function IClone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>Clona l'oggetto.</summary>
  Public Function Clone() As DatiPaliSol
    ' With no fields to copy, the clone is a fresh default instance.
    Return New DatiPaliSol(Me)
  End Function

#End Region

#Region " Identificazione "

  ''' <summary>Determina se l'oggetto coincide con quello specificato.</summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' No fields are compared, so every pair of DatiPaliSol instances is equal; only Nothing or
    ' another type fails.
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is DatiPaliSol Then Return False
    Dim da2 As DatiPaliSol = CType(obj, DatiPaliSol)

    Return True
  End Function

  ''' <summary>Determina se due oggetti sono uguali.</summary>
  Public Shared Operator =(ByVal a As DatiPaliSol, ByVal b As DatiPaliSol) As Boolean
    ' Two Nothing operands are equal; Nothing on the right reaches Equals and gives False.
    If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
    Return a.Equals(b)
  End Operator

  ''' <summary>Determina se due oggetti sono diversi.</summary>
  Public Shared Operator <>(ByVal a As DatiPaliSol, ByVal b As DatiPaliSol) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region " IXMLConvertibile "

  ''' <summary>Converte in XML</summary>
  Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    ' An empty element carrying only the versione attribute that ConvertiDaXml requires.
    wrt.WriteStartElement("DatiPaliSol", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteEndElement()
  End Sub

  ''' <summary>Converte da XML</summary>
  Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ' The reader has to be positioned on the DatiPaliSol start element.
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "DatiPaliSol" Then
      Throw New ErrXmlConvNomeElementoException("DatiPaliSol", rdr.LocalName)
    End If

    ' versione must be the very first attribute, and its value must be exactly "1.0".
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("DatiPaliSol", "versione")
    End If
    If rdr.Value <> "1.0" Then _
      Throw New ErrXmlConvVersioneException("DatiPaliSol", rdr.Value)

    ' Leaves the reader past this element for the caller.
    rdr.Skip()
  End Sub

  ''' <summary>
  ''' Example: "pg" gives "pg:DatiPaliSol"; Nothing or an empty prefix gives the bare name.
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then Return "DatiPaliSol"
    Return ns_prefix & ":" & "DatiPaliSol"
  End Function

#End Region

End Class

''' <summary>Database dei pali semielastici.</summary>
<Serializable()> _
Public NotInheritable Class DBPaliSol
  Implements ICloneable

#Region " Membri di istanza "

  ''' <summary>Modello</summary>
  Private m_mod As ModPaliSol
  ''' <summary>Dati</summary>
  Private m_du As DatiPaliSol

#End Region

#Region " Membri statici "

  ''' <summary>Nome del file</summary>
  Private Const s_nome As String = "IS_PaliSol"

#End Region

#Region " Costruttori "

  ''' <summary>Costruttore senza parametri.</summary>
  Public Sub New()
    ' Both fields are set here because the copy constructor and SalvaFile dereference them.
    m_mod = New ModPaliSol()
    m_du = New DatiPaliSol()
  End Sub

  ''' <summary>Costruttore parziale.</summary>
  Public Sub New(ByVal m As ModPaliSol)
    ' Pairs the given model with default settings.
    Me.New(m, New DatiPaliSol)
  End Sub

  ''' <summary>Costruttore completo.</summary>
  Public Sub New(ByVal m As ModPaliSol, ByVal du As DatiPaliSol)
    ' Keeps the given references as they are, without cloning, so the model is shared with the
    ' caller.
    m_mod = m
    m_du = du
  End Sub

  ''' <summary>Costruttore di copia.</summary>
  Public Sub New(ByVal db As DBPaliSol)
    ' Clones both parts, so later Calcola calls on the copy leave the source model untouched.
    m_mod = CType(db.m_mod.Clone, ModPaliSol)
    m_du = db.m_du.Clone
  End Sub

#End Region

#Region " Proprieta' "

  Public Property Modello() As ModPaliSol
    Get
      Return m_mod
    End Get
    Set(ByVal Value As ModPaliSol)
      m_mod = Value
    End Set
  End Property

  Public Property Dati() As DatiPaliSol
    Get
      Return m_du
    End Get
    Set(ByVal Value As DatiPaliSol)
      m_du = Value
    End Set
  End Property

#End Region

#Region " Operazioni IO "

  ''' <summary>Salva su file il database.</summary>
  ''' <param name="fn">Filename</param>
  ''' <param name="dp">Info dati programma estesi</param>
  Public Sub SalvaFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
    ' Recomputes first so that MatGlobale reflects the current model before its diagonal is read.
    m_mod.Calcola()
    Dim nfi As System.Globalization.NumberFormatInfo
    Dim info As AppSalvaFile.InfoEsploraProgetto
    ' Only the six diagonal terms of this matrix are used below.
    Dim mat As MatMatrice = m_mod.Dati.MatGlobale

    ' No report or drawing file is attached, and the project is recorded as not verified; only the
    ' working folder and the stiffness strings carry data.
    info = New AppSalvaFile.InfoEsploraProgetto()
    info.DirLavoro = dp.DirLavoro
    info.NomeFileRelazione = String.Empty
    info.NomeFileDisegno = String.Empty
    info.Verificato = False

    ' InvariantInfo is read-only, so it is cloned to get a writable copy before the separators are
    ' changed.
    nfi = CType(Globalization.NumberFormatInfo.InvariantInfo.Clone, Globalization.NumberFormatInfo)
    nfi.NumberDecimalSeparator = "."
    ' With an empty group separator, "{0:N0}" writes whole numbers without thousands separators,
    ' e.g. 1234567.6 becomes "1234568".
    nfi.NumberGroupSeparator = String.Empty
    nfi.CurrencyDecimalSeparator = "."
    nfi.CurrencyGroupSeparator = String.Empty

    ' The diagonal holds translations at 0..2 and rotations at 3..5 in x, z, y order, so y reads
    ' index 2 or 5 and z reads 1 or 4. EsportaInPrinera uses the same mapping, so change both
    ' together.
    info.AggiungiDatoStringa("ksx", String.Format(nfi, "{0:N0}", mat.Ele(0, 0)))
    info.AggiungiDatoStringa("ksy", String.Format(nfi, "{0:N0}", mat.Ele(2, 2)))
    info.AggiungiDatoStringa("ksz", String.Format(nfi, "{0:N0}", mat.Ele(1, 1)))
    info.AggiungiDatoStringa("krx", String.Format(nfi, "{0:N0}", mat.Ele(3, 3)))
    info.AggiungiDatoStringa("kry", String.Format(nfi, "{0:N0}", mat.Ele(5, 5)))
    info.AggiungiDatoStringa("krz", String.Format(nfi, "{0:N0}", mat.Ele(4, 4)))

    ' Unlike DBPaliElas, this saves the info object holding the six stiffness strings along with
    ' the model and the settings; dp must not be Nothing.
    ModelSalvaXML(m_mod, fn, s_nome, dp.Release, info, m_du)
  End Sub

  ''' <summary>Carica da file il database.</summary>
  ''' <param name="fn">Filename</param>
  ''' <param name="dp">Info dati programma estesi</param>
  Public Sub ApriFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
    Dim rel As String = String.Empty
    If Not dp Is Nothing Then rel = dp.Release
    ' A failed load resets only the settings to defaults.
    If Not ModelApriXML(m_mod, fn, s_nome, rel, m_du) Then _
      m_du = New DatiPaliSol
  End Sub

  ''' <summary>Esporta dati nel file manovale per ISPali.</summary>
  ''' <param name="nf">Nome del file da salvare come file manovale dati per Pali</param>
  ''' <param name="dp">Info dati programma estesi</param>
  Public Function EsportaInISPali(ByVal nf As String, ByVal dp As EstDatiProgramma) As Boolean
    ' scd starts as Nothing and is filled by each SestettoMax call before its values are written;
    ' fel and ind receive the other outputs of those calls.
    Dim fl As IO.StreamWriter = Nothing
    Dim fel, ind As Integer
    Dim scd As SdcSestettoSol = Nothing

    ' Called outside the Try, so a failure in the calculation reaches the caller instead of the
    ' error message box.
    m_mod.Calcola()

    Try
      ' File.CreateText overwrites an existing file with the same name.
      fl = IO.File.CreateText(nf)
      fl.WriteLine("IS Pali - [RELEASE=" & dp.Release & "]")

      ' Number of blocks that follow: six components (Tx, Ty, Nz, Mx, My, Mz), each queried with
      ' the flag True and then False, give 12 blocks numbered 0 to 11. Adding or removing a block
      ' means changing this count too.
      fl.WriteLine(FunzioniBanali.SalvaDatoFile("12", "numero_sestetti"))

      ' Each block is one SestettoMax call followed by six lines tagged with the block index,
      ' always in the order NorZ, NorX, NorY, MomX, MomY, MomZ under the labels sforzo_normale,
      ' taglio_dz, taglio_dy, momento_dz, momento_dy, momento_torcente.
      m_mod.Risultati.SestettoMax(CarSol3d.Tx, True, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 0"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 0"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 0"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 0"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 0"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 0"))

      ' Block 1: the same component Tx, now with the flag False.
      m_mod.Risultati.SestettoMax(CarSol3d.Tx, False, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 1"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 1"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 1"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 1"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 1"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 1"))

      ' Blocks 2 and 3 repeat the pattern for Ty.
      m_mod.Risultati.SestettoMax(CarSol3d.Ty, True, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 2"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 2"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 2"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 2"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 2"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 2"))

      m_mod.Risultati.SestettoMax(CarSol3d.Ty, False, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 3"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 3"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 3"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 3"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 3"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 3"))

      ' Blocks 4 and 5 use Nz.
      m_mod.Risultati.SestettoMax(CarSol3d.Nz, True, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 4"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 4"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 4"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 4"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 4"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 4"))

      m_mod.Risultati.SestettoMax(CarSol3d.Nz, False, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 5"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 5"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 5"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 5"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 5"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 5"))

      ' Blocks 6 and 7 use Mx.
      m_mod.Risultati.SestettoMax(CarSol3d.Mx, True, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 6"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 6"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 6"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 6"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 6"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 6"))

      m_mod.Risultati.SestettoMax(CarSol3d.Mx, False, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 7"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 7"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 7"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 7"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 7"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 7"))

      ' Blocks 8 and 9 use My.
      m_mod.Risultati.SestettoMax(CarSol3d.My, True, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 8"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 8"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 8"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 8"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 8"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 8"))

      m_mod.Risultati.SestettoMax(CarSol3d.My, False, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 9"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 9"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 9"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 9"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 9"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 9"))

      ' Blocks 10 and 11 use Mz and close the sequence announced by the count of 12.
      m_mod.Risultati.SestettoMax(CarSol3d.Mz, True, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 10"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 10"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 10"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 10"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 10"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 10"))

      m_mod.Risultati.SestettoMax(CarSol3d.Mz, False, scd, fel, ind)
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorZ.ToString, "sforzo_normale 11"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorX.ToString, "taglio_dz 11"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.NorY.ToString, "taglio_dy 11"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomX.ToString, "momento_dz 11"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomY.ToString, "momento_dy 11"))
      fl.WriteLine(FunzioniBanali.SalvaDatoFile(scd.MomZ.ToString, "momento_torcente 11"))

      ' Closed inside the Try so the file is fully flushed before the external module is launched
      ' to read it.
      fl.Close()
    Catch ex As Exception
      ' Closes a partly written file before reporting, so its handle is released.
      If Not fl Is Nothing Then fl.Close()
      MessageBox.Show("Impossibile salvare il file " & nf & "." & vbCrLf & ex.Message, dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' Returning here means the external module is never launched after a write failure.
      Return False
    End Try

    ' The result of launching the module becomes the function's result, so True means the file was
    ' written and the launch succeeded.
    Return dp.AvviaModuloProtetto("IS_Pali.exe", Chiave.IndiceModulo.ISPali, "is_pali_pg.tmp")
  End Function

  ''' <summary>Esporta dati nel modulo di verifica delle molle.</summary>
  ''' <param name="frm">Form chiamante.</param>
  ''' <param name="dp">Info dati programma estesi</param>
  Public Sub EsportaInPrinera(ByVal frm As Form, ByVal dp As EstDatiProgramma)
    ' Recomputes so the dialog gets stiffnesses for the current model.
    m_mod.Calcola()
    Dim mat As MatMatrice = m_mod.Dati.MatGlobale

    Dim frm_dol As New EstFrmPrineraVincoli()
    frm_dol.VinDirLavori = dp.DirLavoro
    frm_dol.VinTitoloProg = dp.TitoloProg

    ' Same diagonal mapping as SalvaFile; Math.Round with its default to-even rule gives 2.5 → 2
    ' and 3.5 → 4, while SalvaFile's N0 formatting rounds midpoints away from zero.
    frm_dol.VinGenSx = Math.Round(mat.Ele(0, 0), 0)
    frm_dol.VinGenSy = Math.Round(mat.Ele(2, 2), 0)
    frm_dol.VinGenSz = Math.Round(mat.Ele(1, 1), 0)
    frm_dol.VinGenRx = Math.Round(mat.Ele(3, 3), 0)
    frm_dol.VinGenRy = Math.Round(mat.Ele(5, 5), 0)
    frm_dol.VinGenRz = Math.Round(mat.Ele(4, 4), 0)

    ' Shown modally with frm as owner; a form shown with ShowDialog is not disposed when it
    ' closes, hence the explicit Dispose.
    frm_dol.ShowDialog(frm)
    frm_dol.Dispose()
  End Sub

#End Region

#Region " ICloneable "

  ''' <summary>
  ''' Private interface member that forwards to the typed Clone.
  ''' </summary>
  Private Function IClone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>Clona l'oggetto.</summary>
  Public Function Clone() As DBPaliSol
    ' Deep copy through the copy constructor.
    Return New DBPaliSol(Me)
  End Function

#End Region

#Region " Identificazione "

  ''' <summary>Determina se l'oggetto coincide con quello specificato.</summary>
  <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", _
      "CA2218:OverrideGetHashCodeOnOverridingEquals")> _
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is DBPaliSol Then Return False
    Dim db2 As DBPaliSol = CType(obj, DBPaliSol)
    ' Object.Equals accepts Nothing fields; otherwise equality rests on ModPaliSol.Equals and on
    ' DatiPaliSol.Equals, which is always True between instances.
    If Not Object.Equals(m_mod, db2.m_mod) Then Return False
    If Not Object.Equals(m_du, db2.m_du) Then Return False
    Return True
  End Function

  ''' <summary>Determina se due oggetti sono uguali.</summary>
  Public Shared Operator =(ByVal db1 As DBPaliSol, ByVal db2 As DBPaliSol) As Boolean
    ' Only two Nothing operands are equal without calling Equals.
    If CObj(db1) Is Nothing Then Return CObj(db2) Is Nothing
    Return db1.Equals(db2)
  End Operator

  ''' <summary>Determina se due oggetti sono diversi.</summary>
  Public Shared Operator <>(ByVal db1 As DBPaliSol, ByVal db2 As DBPaliSol) As Boolean
    ' Defined through = so that both operators stay consistent.
    Return Not (db1 = db2)
  End Operator

#End Region

End Class

End Namespace
