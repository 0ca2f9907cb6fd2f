' Writes a program's data to a file in one of two layouts, indented XML or a compact binary
' stream, through module-wide writers that serve one save at a time. A caller starts with
' IniziaSalvataggio or IniziaSalvataggioBin, which opens the file, records the layout in m_ff and
' writes a header. The caller then makes any number of SalvaValore calls, each writing one named
' value with zero to six integer indices, and finishes with TerminaSalvataggio, which closes the
' writer. The XML start can also place two free-text comments before the root element, built from
' an InfoEsploraProgetto and an InfoRecordDati; their lines put each value in a 40-column field
' followed by a bracketed label. The XML layout turns every value into text, while the binary
' layout keeps a type code beside each value.
Imports System.IO
Imports System.Text
Imports System.Xml

Public Module AppSalvaFile

#Region "Variabili"
   ''' <summary>
   ''' Chooses which writer the SalvaValore overloads and TerminaSalvataggio use; the explicit
   ''' assignments fix the stored values at 0 and 1.
   ''' </summary>
   <Serializable>
   Public Enum FormatoFile As Integer
      XML = 0
      Bin = 1
   End Enum

   ''' <summary>
   ''' XML writer for the current save, set by IniziaSalvataggio and cleared by TerminaSalvataggio,
   ''' so it is Nothing outside an XML save.
   ''' </summary>
   Private m_wrt As XmlTextWriter
   ''' <summary>
   ''' Binary writer that owns the file stream of the current binary save; set by
   ''' IniziaSalvataggioBin and cleared by TerminaSalvataggio.
   ''' </summary>
   Private m_wrtb As BinaryWriter
   ''' <summary>
   ''' Layout of the save started last. Every SalvaValore and TerminaSalvataggio branches on it, so
   ''' the matching writer must be open when they run. It is not reset when a save ends and starts
   ''' as XML, so a SalvaValore call made before any start is sent to m_wrt while it is still
   ''' Nothing.
   ''' </summary>
   Private m_ff As FormatoFile = FormatoFile.XML

#End Region

#Region "Inizio/Termine salvataggio"
   ''' <summary>
   ''' Starts an XML save with no header comments, because both SalvaInfo overloads return at once
   ''' when given Nothing.
   ''' </summary>
   Public Sub IniziaSalvataggio(nome_file As String, nome_prog As String, versione_prog As String)
      IniziaSalvataggio(nome_file, nome_prog, versione_prog, Nothing)
   End Sub

   ''' <summary>
   ''' Starts an XML save with the project comment only; passing Nothing for the record data skips
   ''' the second comment.
   ''' </summary>
   Public Sub IniziaSalvataggio(nome_file As String, nome_prog As String, versione_prog As String, iep As InfoEsploraProgetto)
      IniziaSalvataggio(nome_file, nome_prog, versione_prog, iep, Nothing)
   End Sub

   ''' <summary>
   ''' Creates or overwrites the file, writes the XML declaration and the optional header comments,
   ''' then opens the root MideVanDati element with the program name, version and save time. The
   ''' root is left open so that SalvaValore can add Dato children; only TerminaSalvataggio closes
   ''' it.
   ''' </summary>
   Public Sub IniziaSalvataggio(nome_file As String, nome_prog As String, versione_prog As String, iep As InfoEsploraProgetto, ird As InfoRecordDati)
      m_wrt = New XmlTextWriter(nome_file, System.Text.Encoding.UTF8)
      m_ff = FormatoFile.XML

      ' Two-space indentation and double-quoted attributes keep the file readable; Namespaces
      ' stays on because the element and its attributes carry the App.XmlNsURICalrara namespace.
      m_wrt.Formatting = Formatting.Indented
      m_wrt.Indentation = 2
      m_wrt.QuoteChar = Chr(34)
      m_wrt.Namespaces = True

      ' One timestamp is read here and used for both the comment header and the data attribute, so
      ' both name the same instant.
      Dim ds As DateTime = DateTime.Now

      ' Passing True writes standalone="yes" in the XML declaration.
      m_wrt.WriteStartDocument(True)

      ' If a header comment cannot be written, the writer is closed and cleared before the
      ' exception is rethrown, so the file handle is released. Whatever was already written stays
      ' in the file, and the caller must not call TerminaSalvataggio afterwards, since m_wrt is
      ' then Nothing.
      Try
         SalvaInfo(iep, versione_prog, ds, m_wrt)

         SalvaInfo(ird, m_wrt)
      Catch
         m_wrt.Close()
         m_wrt = Nothing
         Throw
      End Try

      ' The comments written above come before this element, so in the file they sit between the
      ' declaration and the root.
      m_wrt.WriteStartElement(App.XmlNsPrefixCalrara, "MideVanDati", App.XmlNsURICalrara)

      ' Giving the element's own namespace URI lets the writer reuse its prefix for the attributes
      ' instead of declaring another one.
      m_wrt.WriteAttributeString("nome_programma", App.XmlNsURICalrara, nome_prog)
      m_wrt.WriteAttributeString("versione_programma", App.XmlNsURICalrara, versione_prog)
      ' The time is converted from local time to UTC here, while the comment header prints local
      ' time, so the two readings differ by the local offset.
      m_wrt.WriteAttributeString("data", App.XmlNsURICalrara, XmlConvert.ToString(ds, XmlDateTimeSerializationMode.Utc))
   End Sub

   ''' <summary>
   ''' Creates or overwrites the file and writes the binary header: program name and version as
   ''' length-prefixed strings, then the save time as the Int64 from DateTime.ToBinary, which also
   ''' keeps its local kind. This layout has no project or record comments, and nothing after the
   ''' last record marks the end of the data.
   ''' </summary>
   Public Sub IniziaSalvataggioBin(nome_file As String, nome_prog As String, versione_prog As String)
      m_wrtb = New BinaryWriter(File.Create(nome_file))
      m_ff = FormatoFile.Bin

      Dim ds As DateTime = DateTime.Now

      m_wrtb.Write(nome_prog)
      m_wrtb.Write(versione_prog)
      m_wrtb.Write(ds.ToBinary())
   End Sub

   ''' <summary>
   ''' Writes the project header as one XML comment, or writes nothing when iep is Nothing or Vuoto
   ''' finds nothing to save. Each fixed line holds a value padded to column 40 and then a bracketed
   ''' label; a value of 40 characters or more gets exactly one space instead. The fixed lines give
   ''' release, save time, relation file, drawing file and verification result, and each extra
   ''' string from iep follows on its own line as stored.
   ''' </summary>
   Public Sub SalvaInfo(iep As InfoEsploraProgetto, versione_prog As String, ds As DateTime, wrt As XmlTextWriter)
      If iep Is Nothing Then
         Exit Sub
      End If

      If iep.Vuoto Then
         Exit Sub
      End If

      Dim sb As New StringBuilder()

      sb.AppendFormat("[ReleasePrinera={0}]", versione_prog)
      sb.AppendLine()

      ' The pattern always yields a 16-character stamp, so le is Max(17, 40) = 40 and 24 spaces
      ' put the label at column 40.
      Dim data As String = String.Format("{0:yyyy_MM_dd_HH_mm}", ds)
      sb.Append(data)

      Dim le As Integer = Math.Max(data.Length + 1, 40)
      sb.Append(" "c, le - data.Length)

      sb.Append("[dataSalvataggio]")

      ' An empty or Nothing relation name is written as Non_Presente; otherwise the name passes
      ' through FileRelazione, which involves DirLavoro when one is set.
      Dim nome_rl As String = "Non_Presente"
      If Not String.IsNullOrEmpty(iep.NomeFileRelazione) Then
         nome_rl = iep.FileRelazione()
      End If

      sb.AppendLine()
      sb.Append(nome_rl)

      ' Same padding rule: a 12-character name gets 28 spaces, while a 45-character name gives le
      ' = 46 and a single space.
      le = Math.Max(nome_rl.Length + 1, 40)
      sb.Append(" "c, le - nome_rl.Length)

      sb.Append("[Nome_Relazione]")

      Dim nome_disegno As String = "Non_Presente"
      If Not String.IsNullOrEmpty(iep.NomeFileDisegno) Then
         nome_disegno = iep.FileDisegno()
      End If

      sb.AppendLine()
      sb.Append(nome_disegno)

      le = Math.Max(nome_disegno.Length + 1, 40)
      sb.Append(" "c, le - nome_disegno.Length)

      sb.Append("[Nome_Esecutivo]")

      ' The verification result is written as 1 or 0, always one character, so its label always
      ' starts at column 40.
      Dim res As String = "0"
      If iep.Verificato Then
         res = "1"
      End If

      sb.AppendLine()
      sb.Append(res)

      le = Math.Max(res.Length + 1, 40)
      sb.Append(" "c, le - res.Length)

      sb.Append("[Risultato_Verifica]")

      ' Extra strings get no padding here; the AggiungiDatoStringa overloads that take a name have
      ' already formatted them in the same 40-column style.
      For i As Integer = 0 To iep.NumeroDatiStringa - 1
         sb.AppendLine()
         sb.Append(iep.DatoStringa(i))
      Next i

      ' The closing line break means the comment never ends in a hyphen, which XmlTextWriter would
      ' reject; it still throws if any line contains two consecutive hyphens.
      sb.AppendLine()

      wrt.WriteComment(sb.ToString())
   End Sub

   ''' <summary>
   ''' Writes the record header as a second XML comment after the project one, or nothing when ird
   ''' is Nothing or holds no records. It opens with a line break so the first record starts on its
   ''' own line, then adds one line per record through FormattaDato.
   ''' </summary>
   Public Sub SalvaInfo(ird As InfoRecordDati, wrt As XmlTextWriter)
      If ird Is Nothing Then
         Exit Sub
      End If

      If ird.NumeroDati <= 0 Then
         Exit Sub
      End If

      ' Eighty characters per record is only a starting capacity; the builder grows if the records
      ' turn out longer.
      Dim sb As New StringBuilder(80 * ird.NumeroDati)
      sb.AppendLine()

      For i As Integer = 0 To ird.NumeroDati - 1
         ird.FormattaDato(i, sb)
         ' The line break is added even when FormattaDato skipped a record with a blank
         ' description, so such a record leaves an empty line.
         sb.AppendLine()
      Next

      wrt.WriteComment(sb.ToString())
   End Sub

   ''' <summary>
   ''' The branch follows the format of the last save started. The XML branch closes the root
   ''' MideVanDati element that IniziaSalvataggio opened. The file is complete only after this
   ''' call.
   ''' </summary>
   Public Sub TerminaSalvataggio()
      If m_ff = FormatoFile.Bin Then
         ' Closing the BinaryWriter also flushes and closes the FileStream it was built on.
         m_wrtb.Close()
         m_wrtb = Nothing
      Else
         ' WriteEndElement closes the root MideVanDati element opened at the start, and Close then
         ' flushes and releases the file.
         m_wrt.WriteEndElement()
         m_wrt.WriteEndDocument()
         m_wrt.Close()
         m_wrt = Nothing
      End If
   End Sub

#End Region

#Region "Salvataggio valori"

   ''' <summary>
   ''' Writes one string value with no indices. Every SalvaValore overload shares this binary record
   ''' layout: an Int32 type code (0 string, 1 Double, 2 Integer, 3 Boolean, 4 DateTime), the name
   ''' as a length-prefixed string, the value, an Int32 index count, then that many Int32 indices.
   ''' In XML the same record is an empty Dato element with attributes n (name), v (value as text),
   ''' ni (index count), and i0, i1 and so on for the indices.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As String)
      If m_ff = FormatoFile.Bin Then
         ' The literal 0 is an Integer, so BinaryWriter writes it as four bytes; the second 0
         ' below is the index count.
         m_wrtb.Write(0)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(0)
      Else
         m_wrt.WriteStartElement(App.XmlNsPrefixCalrara, "Dato", App.XmlNsURICalrara)
         m_wrt.WriteAttributeString("n", App.XmlNsURICalrara, nome)
         m_wrt.WriteAttributeString("v", App.XmlNsURICalrara, valore)
         m_wrt.WriteAttributeString("ni", App.XmlNsURICalrara, XmlConvert.ToString(0))
         m_wrt.WriteEndElement()
      End If
   End Sub

   ''' <summary>
   ''' In binary a Double takes type code 1 and 8 bytes. In XML, XmlConvert gives
   ''' culture-independent text, so 0.5 is always "0.5" whatever the local decimal separator, and
   ''' the text goes through the string overload, so the XML file keeps no type.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As Double)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(1)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(0)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore))
      End If
   End Sub

   ''' <summary>
   ''' Integer values take type code 2 and four bytes in binary; in XML they are stored as invariant
   ''' text.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(2)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(0)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore))
      End If
   End Sub

   ''' <summary>
   ''' Boolean values take type code 3 and one byte in binary; in XML they are stored as "true" or
   ''' "false".
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As Boolean)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(3)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(0)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore))
      End If
   End Sub

   ''' <summary>
   ''' DateTime values take type code 4 and the ToBinary Int64, which keeps the Kind; in XML they
   ''' become UTC text, with local times converted first.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As DateTime)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(4)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore.ToBinary())
         m_wrtb.Write(0)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore, XmlDateTimeSerializationMode.Utc))
      End If
   End Sub

#End Region

#Region "Salvataggio array"

   ''' <summary>
   ''' The indexed overloads keep the scalar layout but set the index count to the number of index
   ''' arguments, 1 here, and write each index after it in argument order.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As String, indice As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(0)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(1)
         m_wrtb.Write(indice)
      Else
         m_wrt.WriteStartElement(App.XmlNsPrefixCalrara, "Dato", App.XmlNsURICalrara)
         m_wrt.WriteAttributeString("n", App.XmlNsURICalrara, nome)
         m_wrt.WriteAttributeString("v", App.XmlNsURICalrara, valore)
         m_wrt.WriteAttributeString("ni", App.XmlNsURICalrara, XmlConvert.ToString(1))
         ' Index attributes are numbered from i0 to match the count in ni; with ni = 1 only i0 is
         ' present.
         m_wrt.WriteAttributeString("i0", App.XmlNsURICalrara, XmlConvert.ToString(indice))
         m_wrt.WriteEndElement()
      End If
   End Sub

   ''' <summary>
   ''' Same as the scalar Double overload, with index count 1 and the index appended after it.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As Double, indice As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(1)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(1)
         m_wrtb.Write(indice)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), indice)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Integer, indice As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(2)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(1)
         m_wrtb.Write(indice)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), indice)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Boolean, indice As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(3)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(1)
         m_wrtb.Write(indice)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), indice)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As DateTime, indice As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(4)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore.ToBinary())
         m_wrtb.Write(1)
         m_wrtb.Write(indice)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore, XmlDateTimeSerializationMode.Utc), indice)
      End If
   End Sub

   ''' <summary>
   ''' Two-index form: count 2, then ind0 and ind1 in that order in both layouts, so indices 3 and 7
   ''' give ni="2" i0="3" i1="7".
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As String, ind0 As Integer, ind1 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(0)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(2)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
      Else
         m_wrt.WriteStartElement(App.XmlNsPrefixCalrara, "Dato", App.XmlNsURICalrara)
         m_wrt.WriteAttributeString("n", App.XmlNsURICalrara, nome)
         m_wrt.WriteAttributeString("v", App.XmlNsURICalrara, valore)
         m_wrt.WriteAttributeString("ni", App.XmlNsURICalrara, XmlConvert.ToString(2))
         m_wrt.WriteAttributeString("i0", App.XmlNsURICalrara, XmlConvert.ToString(ind0))
         m_wrt.WriteAttributeString("i1", App.XmlNsURICalrara, XmlConvert.ToString(ind1))
         m_wrt.WriteEndElement()
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Double, ind0 As Integer, ind1 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(1)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(2)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Integer, ind0 As Integer, ind1 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(2)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(2)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Boolean, ind0 As Integer, ind1 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(3)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(2)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As DateTime, ind0 As Integer, ind1 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(4)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore.ToBinary())
         m_wrtb.Write(2)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore, XmlDateTimeSerializationMode.Utc), ind0, ind1)
      End If
   End Sub

   ''' <summary>
   ''' Three-index form: count 3, followed by ind0, ind1 and ind2.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As String, ind0 As Integer, ind1 As Integer, ind2 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(0)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(3)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
      Else
         m_wrt.WriteStartElement(App.XmlNsPrefixCalrara, "Dato", App.XmlNsURICalrara)
         m_wrt.WriteAttributeString("n", App.XmlNsURICalrara, nome)
         m_wrt.WriteAttributeString("v", App.XmlNsURICalrara, valore)
         m_wrt.WriteAttributeString("ni", App.XmlNsURICalrara, XmlConvert.ToString(3))
         m_wrt.WriteAttributeString("i0", App.XmlNsURICalrara, XmlConvert.ToString(ind0))
         m_wrt.WriteAttributeString("i1", App.XmlNsURICalrara, XmlConvert.ToString(ind1))
         m_wrt.WriteAttributeString("i2", App.XmlNsURICalrara, XmlConvert.ToString(ind2))
         m_wrt.WriteEndElement()
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Double, ind0 As Integer, ind1 As Integer, ind2 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(1)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(3)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Integer, ind0 As Integer, ind1 As Integer, ind2 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(2)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(3)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Boolean, ind0 As Integer, ind1 As Integer, ind2 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(3)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(3)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As DateTime, ind0 As Integer, ind1 As Integer, ind2 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(4)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore.ToBinary())
         m_wrtb.Write(3)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore, XmlDateTimeSerializationMode.Utc), ind0, ind1, ind2)
      End If
   End Sub

   ''' <summary>
   ''' Four-index form: count 4, followed by the four indices in argument order.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As String, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(0)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(4)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
      Else
         m_wrt.WriteStartElement(App.XmlNsPrefixCalrara, "Dato", App.XmlNsURICalrara)
         m_wrt.WriteAttributeString("n", App.XmlNsURICalrara, nome)
         m_wrt.WriteAttributeString("v", App.XmlNsURICalrara, valore)
         m_wrt.WriteAttributeString("ni", App.XmlNsURICalrara, XmlConvert.ToString(4))
         m_wrt.WriteAttributeString("i0", App.XmlNsURICalrara, XmlConvert.ToString(ind0))
         m_wrt.WriteAttributeString("i1", App.XmlNsURICalrara, XmlConvert.ToString(ind1))
         m_wrt.WriteAttributeString("i2", App.XmlNsURICalrara, XmlConvert.ToString(ind2))
         m_wrt.WriteAttributeString("i3", App.XmlNsURICalrara, XmlConvert.ToString(ind3))
         m_wrt.WriteEndElement()
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Double, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(1)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(4)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2, ind3)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Integer, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(2)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(4)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2, ind3)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Boolean, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(3)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(4)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2, ind3)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As DateTime, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(4)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore.ToBinary())
         m_wrtb.Write(4)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore, XmlDateTimeSerializationMode.Utc), ind0, ind1, ind2, ind3)
      End If
   End Sub

   ''' <summary>
   ''' Five-index form: count 5, with attributes i0 to i4 in XML.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As String, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer, ind4 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(0)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(5)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
         m_wrtb.Write(ind4)
      Else
         m_wrt.WriteStartElement(App.XmlNsPrefixCalrara, "Dato", App.XmlNsURICalrara)
         m_wrt.WriteAttributeString("n", App.XmlNsURICalrara, nome)
         m_wrt.WriteAttributeString("v", App.XmlNsURICalrara, valore)
         m_wrt.WriteAttributeString("ni", App.XmlNsURICalrara, XmlConvert.ToString(5))
         m_wrt.WriteAttributeString("i0", App.XmlNsURICalrara, XmlConvert.ToString(ind0))
         m_wrt.WriteAttributeString("i1", App.XmlNsURICalrara, XmlConvert.ToString(ind1))
         m_wrt.WriteAttributeString("i2", App.XmlNsURICalrara, XmlConvert.ToString(ind2))
         m_wrt.WriteAttributeString("i3", App.XmlNsURICalrara, XmlConvert.ToString(ind3))
         m_wrt.WriteAttributeString("i4", App.XmlNsURICalrara, XmlConvert.ToString(ind4))
         m_wrt.WriteEndElement()
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Double, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer, ind4 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(1)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(5)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
         m_wrtb.Write(ind4)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2, ind3, ind4)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Integer, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer, ind4 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(2)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(5)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
         m_wrtb.Write(ind4)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2, ind3, ind4)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Boolean, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer, ind4 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(3)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(5)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
         m_wrtb.Write(ind4)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2, ind3, ind4)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As DateTime, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer, ind4 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(4)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore.ToBinary())
         m_wrtb.Write(5)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
         m_wrtb.Write(ind4)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore, XmlDateTimeSerializationMode.Utc), ind0, ind1, ind2, ind3, ind4)
      End If
   End Sub

   ''' <summary>
   ''' Six indices is the largest form offered; the count is 6 and the XML attributes run from i0 to
   ''' i5.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As String, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer, ind4 As Integer, ind5 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(0)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(6)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
         m_wrtb.Write(ind4)
         m_wrtb.Write(ind5)
      Else
         m_wrt.WriteStartElement(App.XmlNsPrefixCalrara, "Dato", App.XmlNsURICalrara)
         m_wrt.WriteAttributeString("n", App.XmlNsURICalrara, nome)
         m_wrt.WriteAttributeString("v", App.XmlNsURICalrara, valore)
         m_wrt.WriteAttributeString("ni", App.XmlNsURICalrara, XmlConvert.ToString(6))
         m_wrt.WriteAttributeString("i0", App.XmlNsURICalrara, XmlConvert.ToString(ind0))
         m_wrt.WriteAttributeString("i1", App.XmlNsURICalrara, XmlConvert.ToString(ind1))
         m_wrt.WriteAttributeString("i2", App.XmlNsURICalrara, XmlConvert.ToString(ind2))
         m_wrt.WriteAttributeString("i3", App.XmlNsURICalrara, XmlConvert.ToString(ind3))
         m_wrt.WriteAttributeString("i4", App.XmlNsURICalrara, XmlConvert.ToString(ind4))
         m_wrt.WriteAttributeString("i5", App.XmlNsURICalrara, XmlConvert.ToString(ind5))
         m_wrt.WriteEndElement()
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Double, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer, ind4 As Integer, ind5 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(1)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(6)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
         m_wrtb.Write(ind4)
         m_wrtb.Write(ind5)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2, ind3, ind4, ind5)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Integer, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer, ind4 As Integer, ind5 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(2)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(6)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
         m_wrtb.Write(ind4)
         m_wrtb.Write(ind5)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2, ind3, ind4, ind5)
      End If
   End Sub

   Public Sub SalvaValore(nome As String, valore As Boolean, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer, ind4 As Integer, ind5 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(3)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore)
         m_wrtb.Write(6)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
         m_wrtb.Write(ind4)
         m_wrtb.Write(ind5)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore), ind0, ind1, ind2, ind3, ind4, ind5)
      End If
   End Sub

   ''' <summary>
   ''' DateTime with six indices: type code 4, the ToBinary value, count 6, then the six indices.
   ''' </summary>
   Public Sub SalvaValore(nome As String, valore As DateTime, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer, ind4 As Integer, ind5 As Integer)
      If m_ff = FormatoFile.Bin Then
         m_wrtb.Write(4)
         m_wrtb.Write(nome)
         m_wrtb.Write(valore.ToBinary())
         m_wrtb.Write(6)
         m_wrtb.Write(ind0)
         m_wrtb.Write(ind1)
         m_wrtb.Write(ind2)
         m_wrtb.Write(ind3)
         m_wrtb.Write(ind4)
         m_wrtb.Write(ind5)
      Else
         Call SalvaValore(nome, XmlConvert.ToString(valore, XmlDateTimeSerializationMode.Utc), ind0, ind1, ind2, ind3, ind4, ind5)
      End If
   End Sub

#End Region

#Region "Definizioni interne"
   ''' <summary>
   ''' Collects the project data for the header comment: a working directory, relation and drawing
   ''' file names, a verification flag and free text lines. All strings start empty rather than
   ''' Nothing, so the empty-name checks in Vuoto and SalvaInfo apply until a name is set.
   ''' </summary>
   Public Class InfoEsploraProgetto
      Private m_dirlav As String
      Private m_nome_relazione As String
      Private m_nome_disegno As String
      Private m_verificato As Boolean
      Private m_str As List(Of String)

      Public Sub New()
         m_dirlav = String.Empty
         m_nome_relazione = String.Empty
         m_nome_disegno = String.Empty
         m_verificato = False
         m_str = New List(Of String)
      End Sub

      ''' <summary>
      ''' Used only by FileRelazione and FileDisegno; when it is empty, the names are written as
      ''' given.
      ''' </summary>
      Public Property DirLavoro As String
         Get
            Return m_dirlav
         End Get
         Set(value As String)
            m_dirlav = value
         End Set
      End Property

      Public Property NomeFileRelazione As String
         Get
            Return m_nome_relazione
         End Get
         Set(value As String)
            m_nome_relazione = value
         End Set
      End Property

      Public Property NomeFileDisegno As String
         Get
            Return m_nome_disegno
         End Get
         Set(value As String)
            m_nome_disegno = value
         End Set
      End Property

      Public Property Verificato As Boolean
         Get
            Return m_verificato
         End Get
         Set(value As Boolean)
            m_verificato = value
         End Set
      End Property

      Public ReadOnly Property NumeroDatiStringa As Integer
         Get
            Return m_str.Count
         End Get
      End Property

      ''' <summary>
      ''' Default property, so an instance can be indexed directly; an index outside 0 to
      ''' NumeroDatiStringa - 1 makes the List throw ArgumentOutOfRangeException.
      ''' </summary>
      Default Public Property DatoStringa(ind As Integer) As String
         Get
            Return m_str(ind)
         End Get
         Set(value As String)
            m_str(ind) = value
         End Set
      End Property

      ''' <summary>
      ''' Stores the line exactly as given; SalvaInfo writes it unchanged on its own line.
      ''' </summary>
      Public Sub AggiungiDatoStringa(txt As String)
         m_str.Add(txt)
      End Sub

      ''' <summary>
      ''' Formats a named value in the header style: the trimmed value, padding to column 40 (or one
      ''' space if longer), then the trimmed name in brackets. For example nome "Altezza" and valore
      ''' "3.5" give "3.5", 37 spaces and "[Altezza]". Neither argument may be Nothing, because Trim
      ''' is called on both.
      ''' </summary>
      Public Sub AggiungiDatoStringa(nome As String, valore As String)
         nome = nome.Trim()
         valore = valore.Trim()

         Dim sb As New StringBuilder()
         sb.Append(valore)

         Dim le As Integer = Math.Max(valore.Length + 1, 40)
         sb.Append(" "c, le - valore.Length)

         sb.Append("[")
         sb.Append(nome)
         sb.Append("]")

         AggiungiDatoStringa(sb.ToString())
      End Sub

      ''' <summary>
      ''' Puts the index after the name inside the brackets, so with ind 2 the example above ends in
      ''' "[Altezza 2]".
      ''' </summary>
      Public Sub AggiungiDatoStringa(nome As String, valore As String, ind As Integer)
         nome = nome.Trim()
         valore = valore.Trim()

         Dim sb As New StringBuilder()
         sb.Append(valore)

         Dim le As Integer = Math.Max(valore.Length + 1, 40)
         sb.Append(" "c, le - valore.Length)

         sb.Append("[")
         sb.Append(nome)
         sb.Append(" ")
         sb.AppendFormat("{0}", ind)
         sb.Append("]")

         AggiungiDatoStringa(sb.ToString())
      End Sub

      ''' <summary>
      ''' Two indices, separated by spaces, as in "[Altezza 2 5]".
      ''' </summary>
      Public Sub AggiungiDatoStringa(nome As String, valore As String, ind0 As Integer, ind1 As Integer)
         nome = nome.Trim()
         valore = valore.Trim()

         Dim sb As New StringBuilder()
         sb.Append(valore)

         Dim le As Integer = Math.Max(valore.Length + 1, 40)
         sb.Append(" "c, le - valore.Length)

         sb.Append("[")
         sb.Append(nome)
         sb.Append(" ")
         sb.AppendFormat("{0} {1}", ind0, ind1)
         sb.Append("]")

         AggiungiDatoStringa(sb.ToString())
      End Sub

      ''' <summary>
      ''' Three indices, following the same pattern.
      ''' </summary>
      Public Sub AggiungiDatoStringa(nome As String, valore As String, ind0 As Integer, ind1 As Integer, ind2 As Integer)
         nome = nome.Trim()
         valore = valore.Trim()

         Dim sb As New StringBuilder()
         sb.Append(valore)

         Dim le As Integer = Math.Max(valore.Length + 1, 40)
         sb.Append(" "c, le - valore.Length)

         sb.Append("[")
         sb.Append(nome)
         sb.Append(" ")
         sb.AppendFormat("{0} {1} {2}", ind0, ind1, ind2)
         sb.Append("]")

         AggiungiDatoStringa(sb.ToString())
      End Sub

      ''' <summary>
      ''' Four indices is the largest form of this kind.
      ''' </summary>
      Public Sub AggiungiDatoStringa(nome As String, valore As String, ind0 As Integer, ind1 As Integer, ind2 As Integer, ind3 As Integer)
         nome = nome.Trim()
         valore = valore.Trim()

         Dim sb As New StringBuilder()
         sb.Append(valore)

         Dim le As Integer = Math.Max(valore.Length + 1, 40)
         sb.Append(" "c, le - valore.Length)

         sb.Append("[")
         sb.Append(nome)
         sb.Append(" ")
         sb.AppendFormat("{0} {1} {2} {3}", ind0, ind1, ind2, ind3)
         sb.Append("]")

         AggiungiDatoStringa(sb.ToString())
      End Sub

      ''' <summary>
      ''' Returns True when there is nothing to write: no relation name, no drawing name and no
      ''' non-empty text line. Verificato and DirLavoro are not checked, so a project with only
      ''' Verificato set produces no header comment.
      ''' </summary>
      Friend Function Vuoto() As Boolean
         If Not String.IsNullOrEmpty(m_nome_relazione) Then
            Return False
         End If

         If Not String.IsNullOrEmpty(m_nome_disegno) Then
            Return False
         End If

         For i As Integer = 0 To m_str.Count - 1
            If Not String.IsNullOrEmpty(m_str(i)) Then
               Return False
            End If
         Next i

         Return True
      End Function

      ''' <summary>
      ''' Returns the relation name unchanged when there is no working directory; otherwise it
      ''' passes both to Util.PercorsoRelativo. SalvaInfo calls it only when the name is not empty.
      ''' </summary>
      Friend Function FileRelazione() As String
         If String.IsNullOrEmpty(m_dirlav) Then
            Return m_nome_relazione
         Else
            Return Util.PercorsoRelativo(m_dirlav, m_nome_relazione)
         End If
      End Function

      ''' <summary>
      ''' Same rule as FileRelazione, applied to the drawing name.
      ''' </summary>
      Friend Function FileDisegno() As String
         If String.IsNullOrEmpty(m_dirlav) Then
            Return m_nome_disegno
         Else
            Return Util.PercorsoRelativo(m_dirlav, m_nome_disegno)
         End If
      End Function
   End Class

   ''' <summary>
   ''' Holds the records for the second header comment, each made of a value, a description and
   ''' optional indices, kept in insertion order.
   ''' </summary>
   Public Class InfoRecordDati
      Public Class RecordDati
         Public Property Dato As String = String.Empty
         Public Property Descrizione As String = String.Empty
         ''' <summary>
         ''' Starts as an empty array, so records built without indices print no index list; the
         ''' three-argument constructor may still store Nothing, which FormattaDato also accepts.
         ''' </summary>
         Public Property Indici() As Integer() = New Integer() {}
         Public Sub New(da As String, de As String)
            Me.Dato = da
            Me.Descrizione = de
         End Sub
         Public Sub New(da As String, de As String, ind() As Integer)
            Me.Dato = da
            Me.Descrizione = de
            Me.Indici = ind
         End Sub
      End Class

      Private m_rd As List(Of RecordDati)
      Public Sub New()
         m_rd = New List(Of RecordDati)
      End Sub

      ''' <summary>
      ''' SalvaInfo writes no record comment when this is zero.
      ''' </summary>
      Public ReadOnly Property NumeroDati As Integer
         Get
            Return m_rd.Count
         End Get
      End Property

      Public Sub AggiungiRecord(da As String, de As String)
         m_rd.Add(New RecordDati(da, de))
      End Sub

      Public Sub AggiungiRecord(da As String, de As String, ind As Integer())
         m_rd.Add(New RecordDati(da, de, ind))
      End Sub

      ''' <summary>
      ''' Removes all records so the same instance can be reused for the next save.
      ''' </summary>
      Public Sub Svuota()
         m_rd.Clear()
      End Sub

      ''' <summary>
      ''' Appends record i in the header style: the value trimmed and padded to 40 characters, then
      ''' the trimmed description and any indices in brackets. A record whose description is
      ''' Nothing, empty or whitespace appends nothing. PadRight never shortens, so a value of 40
      ''' characters or more is followed directly by the bracket, unlike the project lines, which
      ''' always keep one space. For example Dato "12", Descrizione "Lunghezza" and Indici {1, 3}
      ''' give "12", 38 spaces and "[Lunghezza 1 3]".
      ''' </summary>
      Friend Sub FormattaDato(i As Integer, sb As StringBuilder)
         If String.IsNullOrWhiteSpace(m_rd(i).Descrizione) Then
            Exit Sub
         End If

         If m_rd(i).Dato Is Nothing Then
            ' A Nothing value still takes its 40 columns, so the description lines up with those
            ' of the other records.
            sb.Append(" "c, 40)
         Else
            Dim dato As String = m_rd(i).Dato.Trim()
            dato = dato.PadRight(40)
            sb.Append(dato)

         End If
         Dim de As String = m_rd(i).Descrizione.Trim()

         sb.Append("[")
         sb.Append(de)

         ' Each index is written with a space before it, which separates the list from the
         ' description and the indices from each other.
         If m_rd(i).Indici IsNot Nothing AndAlso m_rd(i).Indici.Length > 0 Then
            For j As Integer = 0 To m_rd(i).Indici.Length - 1
               sb.AppendFormat(" {0}", m_rd(i).Indici(j))
            Next
         End If

         sb.Append("]")
      End Sub
   End Class

#End Region

End Module
