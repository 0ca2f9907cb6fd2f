' Rebuilds a RisVerifiche results object from a ModSuperFond_RisVerifiche XML element.
' ConvertiDaXml checks the element name and its "versione" attribute, which must be 1.0, 2.0 or
' 3.0. It then resets some fields to defaults and reads the remaining attributes by local name.
' Last, it reads the child elements in a fixed order, handing each one to a nested field's own
' ConvertiDaXml; which children it expects depends on the version. NomeElementoXml supplies the
' name used both for the check and in the errors, and the interface method forwards to
' ConvertiDaXml.
Imports System.Xml
Imports MideVan.Geo

Partial Public NotInheritable Class ModSuperFond
    Inherits ModModello

#Region "Membri dati privati relativi ai risultati"
    Partial Friend Class RisVerifiche
        Implements System.ICloneable, IXmlConvertibile






#Region "Membri dati privati relativi ai risultati della 'verifica' condotta in termini di deformazioni"
#End Region

#Region "Membri dati privati relativi ai risultati della 'verifica' condotta in termini di deformazioni"
#End Region

        ''' <summary>
        ''' The reader must be positioned on the RisVerifiche element itself. The method returns
        ''' early, with whatever has been read so far, as soon as a read reaches the element's own
        ''' depth or above. Otherwise it finishes by passing the reader and the starting depth to
        ''' XmlConv.XmlEsciDaElemento.
        ''' </summary>
        Friend Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

            ' Only the local name is compared, so a prefix on the element is ignored; ns_uri is
            ' not used for this check and is only passed on to the child converters.
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> NomeElementoXml("") Then
                Throw New ErrXmlConvNomeElementoException(NomeElementoXml(""), rdr.LocalName)
            End If

            ' The version is kept as a Double so that the ">= 2.0" and ">= 3.0" tests below can
            ' choose which child elements to expect.
            Dim versione As Double

            ' "versione" must be the very first attribute. If the element has no attributes, or
            ' "versione" appears later in the list, the missing-attribute exception is thrown even
            ' though the attribute is present.
            If rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione" Then
                ' Only these exact strings are accepted: "3" or "2.00" would parse to the same
                ' number but are still rejected as an unknown version.
                If rdr.Value = "1.0" OrElse rdr.Value = "2.0" OrElse rdr.Value = "3.0" Then
                    versione = Xml.XmlConvert.ToDouble(rdr.Value)
                Else
                    Throw New ErrXmlConvVersioneException(NomeElementoXml(""), rdr.Value)
                End If
            Else
                Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(""), "versione")
            End If
            ' Defaults for values that a file may omit: both flags become True, these amounts 0
            ' and the coefficients from m_rdq_pq onward 1.0. Any matching attribute read below
            ' overrides them. Fields not reset here, such as m_rq_B or all the rndq ones, keep the
            ' value they held before the call when their attribute is missing.
            m_rd_ese = True
            m_rnd_ese = True
            m_rdv_a = 0.0
            m_rdv_cph = 0.0
            m_rdq_Ir = 0.0
            m_rdq_Irc = 0.0
            m_rdq_Irs1v0 = 0.0
            m_rdq_pq = 1.0
            m_rdq_hq = 1.0
            m_rdq_pc = 1.0
            m_rdq_hc = 1.0
            m_rdq_pg = 1.0
            m_rdq_hg = 1.0
            m_rdq_qlimg = 0.0
            m_rdq_qlimc = 0.0
            m_rdq_qlimq = 0.0
            ' Leggo gli attributi
            Do While rdr.MoveToNextAttribute()
                ' Reading resumes from the attribute after "versione". Names with no Case are
                ' silently skipped. A malformed number or boolean makes XmlConvert throw, which
                ' aborts the whole read.
                Select Case rdr.LocalName
                    ' The rq_ geometry values have a single copy and no default, so they are not
                    ' split into rd and rnd fields.
                    Case "rq_B"
                        m_rq_B = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rq_L"
                        m_rq_L = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rq_D"
                        m_rq_D = Xml.XmlConvert.ToDouble(rdr.Value)

                    ' A combined "r_" attribute fills both the rd and the rnd field with one
                    ' value. Attributes are applied in document order, so the last one wins. For
                    ' example, r_M="5" followed by rnd_M="7" leaves rd_M at 5 and rnd_M at 7,
                    ' while the reverse order leaves both at 5.
                    Case "r_M"
                        m_rd_M = Xml.XmlConvert.ToDouble(rdr.Value)
                        m_rnd_M = m_rd_M
                    Case "r_N"
                        m_rd_N = Xml.XmlConvert.ToDouble(rdr.Value)
                        m_rnd_N = m_rd_N
                    Case "r_H"
                        m_rd_H = Xml.XmlConvert.ToDouble(rdr.Value)
                        m_rnd_H = m_rd_H
                    Case "rq_s0"
                        m_rdq_s0 = Xml.XmlConvert.ToDouble(rdr.Value)
                        m_rndq_s0 = m_rdq_s0
                    Case "rq_s1"
                        m_rdq_s1 = Xml.XmlConvert.ToDouble(rdr.Value)
                        m_rndq_s1 = m_rdq_s1
                    Case "rq_e"
                        m_rdq_e = Xml.XmlConvert.ToDouble(rdr.Value)
                        m_rndq_e = m_rdq_e
                    Case "rq_Brid"
                        m_rdq_Brid = Xml.XmlConvert.ToDouble(rdr.Value)
                        m_rndq_Brid = m_rdq_Brid

                    ' A prefixed "rd_" or "rdq_" attribute sets only the rd copy; it can refine a
                    ' value set earlier by the matching "r_" attribute.
                    Case "rd_M"
                        m_rd_M = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rd_N"
                        m_rd_N = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rd_H"
                        m_rd_H = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_s0"
                        m_rdq_s0 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_s1"
                        m_rdq_s1 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_e"
                        m_rdq_e = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_Brid"
                        m_rdq_Brid = Xml.XmlConvert.ToDouble(rdr.Value)

                    ' The "rnd_" counterparts likewise set only the rnd copy.
                    Case "rnd_M"
                        m_rnd_M = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rnd_N"
                        m_rnd_N = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rnd_H"
                        m_rnd_H = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_s0"
                        m_rndq_s0 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_s1"
                        m_rndq_s1 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_e"
                        m_rndq_e = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_Brid"
                        m_rndq_Brid = Xml.XmlConvert.ToDouble(rdr.Value)

                    ' XmlConvert.ToBoolean accepts "true", "false", "1" or "0"; any other text
                    ' throws.
                    Case "rd_ese"
                        m_rd_ese = Xml.XmlConvert.ToBoolean(rdr.Value)
                    Case "rnd_ese"
                        m_rnd_ese = Xml.XmlConvert.ToBoolean(rdr.Value)
                    Case "rdq_z1H"
                        m_rdq_z1H = Xml.XmlConvert.ToDouble(rdr.Value)


                    ' Of the three limit values, only the rd ones are given a 0 default above; the
                    ' rnd set has no qlimg attribute at all.
                    Case "rdq_qapp"
                        m_rdq_qapp = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_qlimg"
                        m_rdq_qlimg = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_qlimc"
                        m_rdq_qlimc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_qlimq"
                        m_rdq_qlimq = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_qamm"
                        m_rdq_qamm = Xml.XmlConvert.ToDouble(rdr.Value)

                    ' The rdq_Ir group is defaulted to 0 above, while rdq_fi, rdq_coe, rdq_g1 and
                    ' rdq_q1 have no default.
                    Case "rdq_Ir"
                        m_rdq_Ir = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_Irc"
                        m_rdq_Irc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_Irs1v0"
                        m_rdq_Irs1v0 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_fi"
                        m_rdq_fi = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_coe"
                        m_rdq_coe = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_g1"
                        m_rdq_g1 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_q1"
                        m_rdq_q1 = Xml.XmlConvert.ToDouble(rdr.Value)

                    Case "rdq_Nq"
                        m_rdq_Nq = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_sq"
                        m_rdq_sq = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_dq"
                        m_rdq_dq = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_iq"
                        m_rdq_iq = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_bq"
                        m_rdq_bq = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_gq"
                        m_rdq_gq = Xml.XmlConvert.ToDouble(rdr.Value)
                    ' The pq, hq, pc, hc, pg and hg coefficients default to 1.0, so a file without
                    ' them reads as if each were 1.
                    Case "rdq_pq"
                        m_rdq_pq = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_hq"
                        m_rdq_hq = Xml.XmlConvert.ToDouble(rdr.Value)

                    Case "rdq_Nc"
                        m_rdq_Nc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_sc"
                        m_rdq_sc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_dc"
                        m_rdq_dc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_ic"
                        m_rdq_ic = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_bc"
                        m_rdq_bc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_gc"
                        m_rdq_gc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_pc"
                        m_rdq_pc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_hc"
                        m_rdq_hc = Xml.XmlConvert.ToDouble(rdr.Value)

                    Case "rdq_Ng"
                        m_rdq_Ng = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_sg"
                        m_rdq_sg = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_ig"
                        m_rdq_ig = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_bg"
                        m_rdq_bg = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_gg"
                        m_rdq_gg = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_pg"
                        m_rdq_pg = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdq_hg"
                        m_rdq_hg = Xml.XmlConvert.ToDouble(rdr.Value)

                    Case "rdq_ok"
                        m_rdq_ok = Xml.XmlConvert.ToBoolean(rdr.Value)

                    ' None of the rndq_ values below are reset beforehand, so an older file that
                    ' lacks them leaves the previous contents in place.
                    Case "rndq_z1H"
                        m_rndq_z1H = Xml.XmlConvert.ToDouble(rdr.Value)

                    Case "rndq_qapp"
                        m_rndq_qapp = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_qlimc"
                        m_rndq_qlimc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_qlimq"
                        m_rndq_qlimq = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_qamm"
                        m_rndq_qamm = Xml.XmlConvert.ToDouble(rdr.Value)

                    Case "rndq_su"
                        m_rndq_su = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_gt"
                        m_rndq_gt = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_qt"
                        m_rndq_qt = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_Nc"
                        m_rndq_Nc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_sc"
                        m_rndq_sc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_dc"
                        m_rndq_dc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_ic"
                        m_rndq_ic = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_bc"
                        m_rndq_bc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_gc"
                        m_rndq_gc = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndq_qg"
                        m_rndq_qg = Xml.XmlConvert.ToDouble(rdr.Value)

                    Case "rndq_ok"
                        m_rndq_ok = Xml.XmlConvert.ToBoolean(rdr.Value)


                    ' The rv_ values have a single copy shared by both result sets.
                    Case "rv_xl"
                        m_rv_xl = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rv_zl0"
                        m_rv_zl0 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rv_zl1"
                        m_rv_zl1 = Xml.XmlConvert.ToDouble(rdr.Value)

                    ' Only rdv_a and rdv_cph are defaulted to 0; the other rdv_ and rndv_ values
                    ' keep prior contents when absent.
                    Case "rdv_a"
                        m_rdv_a = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdv_d"
                        m_rdv_d = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdv_cph"
                        m_rdv_cph = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdv_kph"
                        m_rdv_kph = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdv_vbamm"
                        m_rdv_vbamm = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdv_vlamm"
                        m_rdv_vlamm = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rdv_ok"
                        m_rdv_ok = Xml.XmlConvert.ToBoolean(rdr.Value)

                    Case "rndv_a"
                        m_rndv_a = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndv_vbamm"
                        m_rndv_vbamm = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndv_vlamm"
                        m_rndv_vlamm = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "rndv_ok"
                        m_rndv_ok = Xml.XmlConvert.ToBoolean(rdr.Value)

                End Select
            Loop

            ' Returns from the attributes to the element node, so that Depth below reports the
            ' element's depth rather than an attribute's.
            rdr.MoveToElement()

            ' Children sit deeper than depth0, so any node at depth0 or less means the element has
            ' ended.
            Dim depth0 As Integer = rdr.Depth

            ' For a self-closing or childless element, this first Read already lands at depth0 or
            ' above, and the method returns with only the attributes applied.
            rdr.Read()
            If rdr.Depth <= depth0 Then Exit Sub
            If versione >= 3.0 Then
                ' Skips whitespace, comments and text until the next element. Children are matched
                ' by position, not by name: whatever element comes next is handed to the next
                ' field in the sequence.
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                ' Version 3.0 stores separate children for the two result sets: pa, s0p, s1p, BrP0
                ' and BrP1 for rdq, then the same five for rndq, then the two z1P children, twelve
                ' in all.
                m_rdq_pa.ConvertiDaXml(rdr, ns_uri)
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rdq_s0p.ConvertiDaXml(rdr, ns_uri)
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rdq_s1p.ConvertiDaXml(rdr, ns_uri)
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rdq_BrP0.ConvertiDaXml(rdr, ns_uri)
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rdq_BrP1.ConvertiDaXml(rdr, ns_uri)

                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rndq_pa.ConvertiDaXml(rdr, ns_uri)
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rndq_s0p.ConvertiDaXml(rdr, ns_uri)
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rndq_s1p.ConvertiDaXml(rdr, ns_uri)
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rndq_BrP0.ConvertiDaXml(rdr, ns_uri)
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rndq_BrP1.ConvertiDaXml(rdr, ns_uri)
            Else
                ' Versions 1.0 and 2.0 carry only one set of these children. Each rndq field is
                ' assigned the value just read for its rdq counterpart.
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rdq_pa.ConvertiDaXml(rdr, ns_uri)
                m_rndq_pa = m_rdq_pa
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rdq_s0p.ConvertiDaXml(rdr, ns_uri)
                m_rndq_s0p = m_rdq_s0p
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rdq_s1p.ConvertiDaXml(rdr, ns_uri)
                m_rndq_s1p = m_rdq_s1p
                ' BrP0 and BrP1 exist only from version 2.0. A 1.0 file stops after s1p, and both
                ' BrP fields keep their prior contents.
                If versione >= 2.0 Then
                    Do Until (rdr.NodeType = XmlNodeType.Element)
                        rdr.Read()
                        If rdr.Depth <= depth0 Then Exit Sub
                    Loop
                    m_rdq_BrP0.ConvertiDaXml(rdr, ns_uri)
                    m_rndq_BrP0 = m_rdq_BrP0
                    Do Until (rdr.NodeType = XmlNodeType.Element)
                        rdr.Read()
                        If rdr.Depth <= depth0 Then Exit Sub
                    Loop
                    m_rdq_BrP1.ConvertiDaXml(rdr, ns_uri)
                    m_rndq_BrP1 = m_rdq_BrP1
                End If
            End If

            ' The rd and rnd z1P children come last from version 2.0 on. A 2.0 element thus holds
            ' seven children (pa, s0p, s1p, BrP0, BrP1 and two z1P), while a 1.0 element holds
            ' three.
            If versione >= 2.0 Then
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rdq_z1P.ConvertiDaXml(rdr, ns_uri)
                Do Until (rdr.NodeType = XmlNodeType.Element)
                    rdr.Read()
                    If rdr.Depth <= depth0 Then Exit Sub
                Loop
                m_rndq_z1P.ConvertiDaXml(rdr, ns_uri)
            End If
            ' Reached only when every expected child was found. Any remaining nodes inside the
            ' element are left to XmlConv.XmlEsciDaElemento together with the starting depth.
            XmlConv.XmlEsciDaElemento(rdr, depth0)

        End Sub

        ''' <summary>
        ''' Private explicit implementation, so a caller going through IXmlConvertibile gets exactly
        ''' the same parsing as a direct Friend call.
        ''' </summary>
        Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

        ''' <summary>
        ''' The check above passes an empty prefix and gets the bare local name. A prefix such as
        ''' "p" yields "p:ModSuperFond_RisVerifiche"; Nothing is treated like an empty prefix.
        ''' </summary>
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModSuperFond_RisVerifiche"
            Else
                Return ns_prefix + ":" + "ModSuperFond_RisVerifiche"
            End If

        End Function

    End Class
#End Region


    ''' <summary>Metodo di verifica del modello</summary>
    <Serializable()> Public Enum ModMetodo
        ''' <summary>Teorico</summary>
        Teorico = 0
        ''' <summary>DM LL PP 13 marzo 1988</summary>
        DMLLPP13mar88 = 1
        ''' <summary>Eurocodici 1997 parte 1</summary>
        En1997p1 = 2
        ''' <summary>Norme Tecniche per le Costruzioni 2008 NTC08 </summary>
        NTC08 = 3
        ''' <summary>Norme Tecniche per le Costruzioni 2018 NTC18 </summary>
        NTC18 = 4
    End Enum

End Class
