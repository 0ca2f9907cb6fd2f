Imports System.Xml

Namespace Global.MideVan

    ''' <summary>
    ''' Helpers of the programs for their models: saving and opening a model file, drawing and
    ''' report in the windows, copy and paste through the clipboard.
    ''' </summary>
    Public Module AppMod

        ''' <summary>
        ''' Saves the model, with the program's own data du (may be Nothing), to the XML file fn.
        ''' The root element carries program name, release and date; the project information iep
        ''' (may be Nothing) goes in a comment before it.
        ''' </summary>
        Public Sub ModelSalvaXML(ByVal m As ProGeo.ModModello, ByVal fn As String, ByVal nome_prog As String, ByVal versione_prog As String,
                                 ByVal iep As AppSalvaFile.InfoEsploraProgetto, ByVal du As IXmlConvertibile)
            Dim ds As DateTime = DateTime.Now
            Dim wrt As XmlTextWriter = XmlConv.XmlFileSalvaApri(fn)
            Try
                AppSalvaFile.SalvaInfo(iep, versione_prog, ds, wrt)
                wrt.WriteStartElement(App.XmlNsPrefixCalrara, "MideVanDati", App.XmlNsURICalrara)
                wrt.WriteAttributeString("nome_programma", App.XmlNsURICalrara, nome_prog)
                wrt.WriteAttributeString("versione_programma", App.XmlNsURICalrara, versione_prog)
                wrt.WriteAttributeString("data", App.XmlNsURICalrara, XmlConvert.ToString(ds, XmlDateTimeSerializationMode.Utc))
                m.ConvertiInXml(wrt, App.XmlNsURICalrara)
                If du IsNot Nothing Then du.ConvertiInXml(wrt, App.XmlNsURICalrara)
                wrt.WriteEndElement()
            Finally
                XmlConv.XmlFileSalvaChiudi(wrt)
            End Try
        End Sub

        ''' <summary>
        ''' Reads into m, and then into du, a file written by ModelSalvaXML for the program
        ''' nome_prog. Returns False, leaving m and du as they were, when the file cannot be opened
        ''' or was not written by that program; returns False also when the file holds no data of
        ''' the program after the model. An unreadable model throws. versione_prog is the release
        ''' of the running program.
        ''' </summary>
        Public Function ModelApriXML(ByVal m As ProGeo.ModModello, ByVal fn As String, ByVal nome_prog As String, ByVal versione_prog As String,
                                     ByVal du As IXmlConvertibile) As Boolean
            Dim rdr As XmlTextReader
            Try
                rdr = XmlConv.XmlFileApriCerca(fn, "MideVanDati", App.XmlNsPrefixCalrara)
            Catch ex As Exception
                Return False
            End Try
            Try
                If rdr.EOF Then Return False
                If rdr.GetAttribute("nome_programma", App.XmlNsURICalrara) <> nome_prog Then Return False
                Dim liv As Integer = rdr.Depth
                If Not ElementoFiglioSuccessivo(rdr, liv) Then Return False
                m.ConvertiDaXml(rdr, App.XmlNsURICalrara)
                If du Is Nothing OrElse Not ElementoFiglioSuccessivo(rdr, liv) Then Return False
                du.ConvertiDaXml(rdr, App.XmlNsURICalrara)
                Return True
            Finally
                rdr.Close()
            End Try
        End Function

        ''' <summary>
        ''' Moves the reader to the next element inside the element at depth liv.
        ''' </summary>
        Private Function ElementoFiglioSuccessivo(ByVal rdr As XmlReader, ByVal liv As Integer) As Boolean
            Do
                If rdr.NodeType = XmlNodeType.Element AndAlso rdr.Depth = liv + 1 Then Return True
                If Not rdr.Read() Then Return False
            Loop While rdr.Depth > liv
            Return False
        End Function

        ''' <summary>
        ''' Draws the model in the window cad, in place of its elements and styles, on its active
        ''' level; with rv True the view is fitted to the drawing.
        ''' </summary>
        Public Sub ModelDisegna(ByVal m As ProGeo.ModModello, ByVal cad As CtrMiniCad, ByVal ind As Model.IndicazioniDisegno, ByVal rv As Boolean)
            cad.CadSospendiDisegno = True
            Try
                cad.CadSvuotaLivelliEStili()
                m.Disegna(cad, ind)
                If rv Then cad.CadVistaOttimizza()
            Finally
                cad.CadSospendiDisegno = False
            End Try
        End Sub

        ''' <summary>
        ''' Shows the report of the model in the browser wbc; a model whose data or options do not
        ''' pass their check shows, in place of it, the first problem found.
        ''' </summary>
        Public Sub ModelCreaRelazioneWebCtr(ByVal m As ProGeo.ModModello, ByVal ind As Model.IndicazioniRelazione, ByVal wbc As WebBrowser)
            Dim rl As RelRelazione
            Try
                rl = m.CreaRelazione(ind)
            Catch ex As ErrDatoInadattoException
                rl = New RelRelazione()
                Call New RelEParagrafo(rl).Inserisci("Errore: " & ex.Message)
            End Try
            App.RelApriWebCtr(rl, wbc)
        End Sub

        ''' <summary>
        ''' The model copied last. The programs copy the drawing to the clipboard right after the
        ''' model (IperFondForm.AppuntiCopia), which replaces the clipboard's content, so the model
        ''' is kept here, as a copy, for pasting.
        ''' </summary>
        Private m_appunti As ProGeo.ModModello

        ''' <summary>
        ''' Keeps a copy of the model, to be pasted as type tp.
        ''' </summary>
        Public Sub ModelAppuntiCopia(ByVal tp As Type, ByVal m As ProGeo.ModModello)
            m_appunti = If(tp.IsInstanceOfType(m), m.Clone(), Nothing)
        End Sub

        Public Function ModelAppuntiRecuperabili(ByVal tp As Type) As Boolean
            Return tp.IsInstanceOfType(m_appunti)
        End Function

        ''' <summary>
        ''' Returns a copy of the model of type tp copied last, or Nothing.
        ''' </summary>
        Public Function ModelAppuntiRecupera(ByVal tp As Type) As ProGeo.ModModello
            If Not ModelAppuntiRecuperabili(tp) Then Return Nothing
            Return m_appunti.Clone()
        End Function

    End Module

End Namespace
