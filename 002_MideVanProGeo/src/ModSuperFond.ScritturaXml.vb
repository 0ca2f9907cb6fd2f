' Writes one set of verification results to XML as a single element, "ModSuperFond_RisVerifiche",
' through the IXmlConvertibile contract. The results' scalar fields become attributes of that
' element, and twelve nested result objects then write themselves as child content inside it. All
' output goes to the caller's XmlWriter under the caller's namespace URI, so the caller owns the
' writer and decides where in the document this element lands. Nothing here changes the results;
' it only reads fields and streams them out in a fixed order.
Imports MideVan.Geotecnica
Imports MideVan.Geotecnica.Norme
Imports MideVan.Geotecnica.Risorse
Imports System.Xml

Partial Public NotInheritable Class ModSuperFond
    Inherits ModModello

    Partial Friend Class RisVerifiche
        Implements IXmlConvertibile

        ''' <summary>
        ''' XmlWriter needs every attribute of an element written before any child content, so all
        ''' WriteAttributeString calls must stay ahead of the nested ConvertiInXml calls; an
        ''' attribute written after a child would make the writer throw. Attribute names must also
        ''' stay unique within the element.
        ''' </summary>
        Friend Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("ModSuperFond_RisVerifiche", ns_uri)
            ' The version attribute is a fixed literal, written the same way whatever the field
            ' values are.
            wrt.WriteAttributeString("versione", ns_uri, "3.0")
            ' Each attribute is named after its field without the "m_" prefix. XmlConvert.ToString
            ' formats values independently of the current culture, so 1.5 is written as "1.5" even
            ' under a locale that uses a decimal comma, and the file reads back the same on any
            ' machine.
            wrt.WriteAttributeString("rq_B", ns_uri, XmlConvert.ToString(m_rq_B))
            wrt.WriteAttributeString("rq_L", ns_uri, XmlConvert.ToString(m_rq_L))
            wrt.WriteAttributeString("rq_D", ns_uri, XmlConvert.ToString(m_rq_D))
            ' The rd_ and rnd_ attributes form parallel sets with matching suffixes (M, N, H, s0,
            ' s1, e, Brid), and their rdq_/rndq_ counterparts follow the same pattern, so a field
            ' added to one set usually needs its partner added alongside.
            wrt.WriteAttributeString("rd_M", ns_uri, XmlConvert.ToString(m_rd_M))
            wrt.WriteAttributeString("rd_N", ns_uri, XmlConvert.ToString(m_rd_N))
            wrt.WriteAttributeString("rd_H", ns_uri, XmlConvert.ToString(m_rd_H))
            wrt.WriteAttributeString("rdq_s0", ns_uri, XmlConvert.ToString(m_rdq_s0))
            wrt.WriteAttributeString("rdq_s1", ns_uri, XmlConvert.ToString(m_rdq_s1))
            wrt.WriteAttributeString("rdq_e", ns_uri, XmlConvert.ToString(m_rdq_e))
            wrt.WriteAttributeString("rdq_Brid", ns_uri, XmlConvert.ToString(m_rdq_Brid))
            wrt.WriteAttributeString("rnd_M", ns_uri, XmlConvert.ToString(m_rnd_M))
            wrt.WriteAttributeString("rnd_N", ns_uri, XmlConvert.ToString(m_rnd_N))
            wrt.WriteAttributeString("rnd_H", ns_uri, XmlConvert.ToString(m_rnd_H))
            wrt.WriteAttributeString("rndq_s0", ns_uri, XmlConvert.ToString(m_rndq_s0))
            wrt.WriteAttributeString("rndq_s1", ns_uri, XmlConvert.ToString(m_rndq_s1))
            wrt.WriteAttributeString("rndq_e", ns_uri, XmlConvert.ToString(m_rndq_e))
            wrt.WriteAttributeString("rndq_Brid", ns_uri, XmlConvert.ToString(m_rndq_Brid))
            ' The two ese attributes follow the same rd_/rnd_ pairing as the block above, written
            ' as their own pair.
            wrt.WriteAttributeString("rd_ese", ns_uri, XmlConvert.ToString(m_rd_ese))
            wrt.WriteAttributeString("rnd_ese", ns_uri, XmlConvert.ToString(m_rnd_ese))
            ' The rdq_ block is the longest run of attributes, ending with rdq_ok. The three
            ' Nc/Nq/Ng groups each list their factors in the same suffix pattern.
            wrt.WriteAttributeString("rdq_z1H", ns_uri, XmlConvert.ToString(m_rdq_z1H))
            wrt.WriteAttributeString("rdq_qapp", ns_uri, XmlConvert.ToString(m_rdq_qapp))
            wrt.WriteAttributeString("rdq_qlimg", ns_uri, XmlConvert.ToString(m_rdq_qlimg))
            wrt.WriteAttributeString("rdq_qlimc", ns_uri, XmlConvert.ToString(m_rdq_qlimc))
            wrt.WriteAttributeString("rdq_qlimq", ns_uri, XmlConvert.ToString(m_rdq_qlimq))
            wrt.WriteAttributeString("rdq_qamm", ns_uri, XmlConvert.ToString(m_rdq_qamm))
            wrt.WriteAttributeString("rdq_Ir", ns_uri, XmlConvert.ToString(m_rdq_Ir))
            wrt.WriteAttributeString("rdq_Irc", ns_uri, XmlConvert.ToString(m_rdq_Irc))
            wrt.WriteAttributeString("rdq_Irs1v0", ns_uri, XmlConvert.ToString(m_rdq_Irs1v0))
            wrt.WriteAttributeString("rdq_fi", ns_uri, XmlConvert.ToString(m_rdq_fi))
            wrt.WriteAttributeString("rdq_coe", ns_uri, XmlConvert.ToString(m_rdq_coe))
            wrt.WriteAttributeString("rdq_g1", ns_uri, XmlConvert.ToString(m_rdq_g1))
            wrt.WriteAttributeString("rdq_q1", ns_uri, XmlConvert.ToString(m_rdq_q1))
            wrt.WriteAttributeString("rdq_Nq", ns_uri, XmlConvert.ToString(m_rdq_Nq))
            wrt.WriteAttributeString("rdq_sq", ns_uri, XmlConvert.ToString(m_rdq_sq))
            wrt.WriteAttributeString("rdq_dq", ns_uri, XmlConvert.ToString(m_rdq_dq))
            wrt.WriteAttributeString("rdq_iq", ns_uri, XmlConvert.ToString(m_rdq_iq))
            wrt.WriteAttributeString("rdq_bq", ns_uri, XmlConvert.ToString(m_rdq_bq))
            wrt.WriteAttributeString("rdq_gq", ns_uri, XmlConvert.ToString(m_rdq_gq))
            wrt.WriteAttributeString("rdq_pq", ns_uri, XmlConvert.ToString(m_rdq_pq))
            wrt.WriteAttributeString("rdq_hq", ns_uri, XmlConvert.ToString(m_rdq_hq))
            wrt.WriteAttributeString("rdq_Nc", ns_uri, XmlConvert.ToString(m_rdq_Nc))
            wrt.WriteAttributeString("rdq_sc", ns_uri, XmlConvert.ToString(m_rdq_sc))
            wrt.WriteAttributeString("rdq_dc", ns_uri, XmlConvert.ToString(m_rdq_dc))
            wrt.WriteAttributeString("rdq_ic", ns_uri, XmlConvert.ToString(m_rdq_ic))
            wrt.WriteAttributeString("rdq_bc", ns_uri, XmlConvert.ToString(m_rdq_bc))
            wrt.WriteAttributeString("rdq_gc", ns_uri, XmlConvert.ToString(m_rdq_gc))
            wrt.WriteAttributeString("rdq_pc", ns_uri, XmlConvert.ToString(m_rdq_pc))
            wrt.WriteAttributeString("rdq_hc", ns_uri, XmlConvert.ToString(m_rdq_hc))
            wrt.WriteAttributeString("rdq_Ng", ns_uri, XmlConvert.ToString(m_rdq_Ng))
            wrt.WriteAttributeString("rdq_sg", ns_uri, XmlConvert.ToString(m_rdq_sg))
            wrt.WriteAttributeString("rdq_ig", ns_uri, XmlConvert.ToString(m_rdq_ig))
            wrt.WriteAttributeString("rdq_bg", ns_uri, XmlConvert.ToString(m_rdq_bg))
            wrt.WriteAttributeString("rdq_gg", ns_uri, XmlConvert.ToString(m_rdq_gg))
            wrt.WriteAttributeString("rdq_pg", ns_uri, XmlConvert.ToString(m_rdq_pg))
            wrt.WriteAttributeString("rdq_hg", ns_uri, XmlConvert.ToString(m_rdq_hg))
            wrt.WriteAttributeString("rdq_ok", ns_uri, XmlConvert.ToString(m_rdq_ok))
            ' The rndq_ block is not a mirror of the rdq_ block. It has no qlimg, and it adds su,
            ' gt, qt and qg, so the two sets cannot be written or read by one shared loop over the
            ' same suffixes.
            wrt.WriteAttributeString("rndq_z1H", ns_uri, XmlConvert.ToString(m_rndq_z1H))
            wrt.WriteAttributeString("rndq_qapp", ns_uri, XmlConvert.ToString(m_rndq_qapp))
            wrt.WriteAttributeString("rndq_qlimc", ns_uri, XmlConvert.ToString(m_rndq_qlimc))
            wrt.WriteAttributeString("rndq_qlimq", ns_uri, XmlConvert.ToString(m_rndq_qlimq))
            wrt.WriteAttributeString("rndq_qamm", ns_uri, XmlConvert.ToString(m_rndq_qamm))
            wrt.WriteAttributeString("rndq_su", ns_uri, XmlConvert.ToString(m_rndq_su))
            wrt.WriteAttributeString("rndq_gt", ns_uri, XmlConvert.ToString(m_rndq_gt))
            wrt.WriteAttributeString("rndq_qt", ns_uri, XmlConvert.ToString(m_rndq_qt))
            wrt.WriteAttributeString("rndq_Nc", ns_uri, XmlConvert.ToString(m_rndq_Nc))
            wrt.WriteAttributeString("rndq_sc", ns_uri, XmlConvert.ToString(m_rndq_sc))
            wrt.WriteAttributeString("rndq_dc", ns_uri, XmlConvert.ToString(m_rndq_dc))
            wrt.WriteAttributeString("rndq_ic", ns_uri, XmlConvert.ToString(m_rndq_ic))
            wrt.WriteAttributeString("rndq_bc", ns_uri, XmlConvert.ToString(m_rndq_bc))
            wrt.WriteAttributeString("rndq_gc", ns_uri, XmlConvert.ToString(m_rndq_gc))
            wrt.WriteAttributeString("rndq_qg", ns_uri, XmlConvert.ToString(m_rndq_qg))
            wrt.WriteAttributeString("rndq_ok", ns_uri, XmlConvert.ToString(m_rndq_ok))
            ' The rv_ attributes carry no rd/rnd split and are written once for both sets.
            wrt.WriteAttributeString("rv_xl", ns_uri, XmlConvert.ToString(m_rv_xl))
            wrt.WriteAttributeString("rv_zl0", ns_uri, XmlConvert.ToString(m_rv_zl0))
            wrt.WriteAttributeString("rv_zl1", ns_uri, XmlConvert.ToString(m_rv_zl1))
            ' The rdv_ set holds more values than the rndv_ set, which keeps only a, the two amm
            ' values and ok; each set ends with its own ok flag.
            wrt.WriteAttributeString("rdv_a", ns_uri, XmlConvert.ToString(m_rdv_a))
            wrt.WriteAttributeString("rdv_d", ns_uri, XmlConvert.ToString(m_rdv_d))
            wrt.WriteAttributeString("rdv_cph", ns_uri, XmlConvert.ToString(m_rdv_cph))
            wrt.WriteAttributeString("rdv_kph", ns_uri, XmlConvert.ToString(m_rdv_kph))
            wrt.WriteAttributeString("rdv_vbamm", ns_uri, XmlConvert.ToString(m_rdv_vbamm))
            wrt.WriteAttributeString("rdv_vlamm", ns_uri, XmlConvert.ToString(m_rdv_vlamm))
            wrt.WriteAttributeString("rdv_ok", ns_uri, XmlConvert.ToString(m_rdv_ok))
            wrt.WriteAttributeString("rndv_a", ns_uri, XmlConvert.ToString(m_rndv_a))
            wrt.WriteAttributeString("rndv_vbamm", ns_uri, XmlConvert.ToString(m_rndv_vbamm))
            wrt.WriteAttributeString("rndv_vlamm", ns_uri, XmlConvert.ToString(m_rndv_vlamm))
            wrt.WriteAttributeString("rndv_ok", ns_uri, XmlConvert.ToString(m_rndv_ok))
            ' The child objects write their own elements inside this one, after all attributes.
            ' The order here (rdq children, then rndq children, then the two z1P objects) fixes
            ' their order in the document.
            m_rdq_pa.ConvertiInXml(wrt, ns_uri)
            m_rdq_s0p.ConvertiInXml(wrt, ns_uri)
            m_rdq_s1p.ConvertiInXml(wrt, ns_uri)
            m_rdq_BrP0.ConvertiInXml(wrt, ns_uri)
            m_rdq_BrP1.ConvertiInXml(wrt, ns_uri)
            m_rndq_pa.ConvertiInXml(wrt, ns_uri)
            m_rndq_s0p.ConvertiInXml(wrt, ns_uri)
            m_rndq_s1p.ConvertiInXml(wrt, ns_uri)
            m_rndq_BrP0.ConvertiInXml(wrt, ns_uri)
            m_rndq_BrP1.ConvertiInXml(wrt, ns_uri)
            m_rdq_z1P.ConvertiInXml(wrt, ns_uri)
            m_rndq_z1P.ConvertiInXml(wrt, ns_uri)
            ' This closes the element opened at the top. It pairs correctly only if each child's
            ' ConvertiInXml has closed every element it opened; otherwise this call would close a
            ' child's element instead.
            wrt.WriteEndElement()
        End Sub
    End Class

End Class
