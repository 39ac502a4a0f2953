' Converts an older XML submission file headed by a T619 element into the newer layout and writes
' the result to a new path. ModifyXmlFile loads the document and checks the header. Only when the
' header still has the old TRNMTR_NM/l1_nm shape does it rewrite the Submission namespace
' declarations and the T619 header. It then removes a blank TransmitterRepID and fills required
' identifier fields on T5, AGR-1 and T5008 slips. All edits happen on one in-memory XDocument, and
' nothing is written until every step has succeeded. After saving, the file is reread as text to
' uppercase the encoding name and to re-escape apostrophes and quotes in affected elements as
' entities.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

Module UpdateXML

    Public Const NoCountryErrorMsg As String = "Country code must be provided"
    ''' <summary>
    ''' Province and territory codes that let Update_T619_to_2024 default a missing country to CAN
    ''' when one appears in the transmitter address. Lookup uses the default ordinal comparer, so
    ''' codes must already be uppercase: "ON" matches, "on" does not.
    ''' </summary>
    Private ReadOnly canadianProvinces As New HashSet(Of String) From {"AB", "BC", "MB", "NB", "NL", "NS", "NT", "NU", "ON", "PE", "QC", "SK", "YT"}

    ''' <summary>
    ''' Returns (True, "") on success or (False, reason). Every exception, including file I/O and
    ''' parse errors, becomes a failure tuple rather than propagating. transmitterAccount,
    ''' transmitterRepID and country are only used when the header needs the pre-2024 conversion.
    ''' </summary>
    Public Function ModifyXmlFile(oldXmlPath As String, newXmlPath As String, transmitterAccount As String, transmitterRepID As String, country As String) As (succeeded As Boolean, errorMessage As String)
        Try
            Dim fullDoc As XDocument = XDocument.Load(oldXmlPath, LoadOptions.PreserveWhitespace)
            ' Proceeds only when the root has no default namespace, since every lookup below uses
            ' unqualified names such as "T619" and would otherwise find nothing.
            If fullDoc.Root.GetDefaultNamespace().NamespaceName <> "" Then Return (False, "Unrecognized XML format (no Namespace)")

            Dim T619 As XElement = fullDoc.Descendants("T619").FirstOrDefault
            If T619 Is Nothing Then Return (False, "Unrecognized XML format (no <T619> element)")

            Dim result As (succeeded As Boolean, errorMessage As String)
            ' Order matters: Submission and the header are converted first. Update_T619_to_2025
            ' then runs unconditionally, so an already-converted file still has a blank
            ' TransmitterRepID removed.
            If CheckIsPre2024(T619) Then
                result = Update_Submission_to_2024(fullDoc)
                ' An early return leaves the in-memory document half-edited but writes no output
                ' file, because saving happens only after all steps.
                If Not result.succeeded Then Return result
                result = Update_T619_to_2024(fullDoc, transmitterAccount, transmitterRepID, country)
                If Not result.succeeded Then Return result
            End If
            Update_T619_to_2025(fullDoc)

            Dim returns As IEnumerable(Of XElement) = fullDoc.Descendants("Return")
            ' Count enumerates the query and the loop enumerates it again; the earlier edits touch
            ' only Submission and T619, so both passes see the same Return elements.
            If returns.Count = 0 Then Return (False, "Unrecognized XML format (no <Return> elements)")

            For Each returnEl In returns
                ' Only the first child of each Return is treated as the form, and its local name
                ' selects the updater. Forms with any other name are written out unchanged.
                Dim formEl As XElement = returnEl.Elements().FirstOrDefault
                If formEl Is Nothing Then Return (False, "Unrecognized XML format (code 4)")
                If formEl.Name.LocalName = "T5" Then
                    Update_T5_to_2025(formEl)
                End If
                If formEl.Name.LocalName = "AGR-1" Then
                    result = Update_AGR1_to_2025(formEl)
                    If Not result.succeeded Then Return result
                End If
                If formEl.Name.LocalName = "T5008" Then
                    result = Update_T5008_to_2025(formEl)
                    If Not result.succeeded Then Return result
                End If
            Next

            ' Indent with an empty IndentChars puts each element on its own CRLF-terminated line
            ' with no leading spaces. ApplyCRAQuirks matches element strings against this output.
            Dim settings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "",
                .NewLineChars = vbCrLf,
                .NewLineOnAttributes = False,
                .OmitXmlDeclaration = False
            }
            ' Disposing the writer flushes it, so the file is complete before ApplyCRAQuirks reads
            ' it back.
            Using writer As XmlWriter = XmlWriter.Create(newXmlPath, settings)
                fullDoc.Save(writer)
            End Using

            ' The quirk list comes from the in-memory document after saving. Its strings are
            ' unformatted element serializations, and they take effect only where the same text
            ' appears verbatim in the written file, as with an element whose content is a single
            ' text run.
            Dim needsEscaping As List(Of String) = FindCRAQuirks(fullDoc)
            ApplyCRAQuirks(newXmlPath, needsEscaping)
            Return (True, "")
        Catch ex As Exception
            Return (False, String.Format("Error: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Guarantees that a child with the given local name has a non-blank value. A missing child is
    ''' appended last, in no namespace; an empty or whitespace child gets defaultVal; a child with
    ''' real content is left untouched. Only the first matching child is considered.
    ''' </summary>
    Private Sub EnsureElement(root As XElement, elName As String, defaultVal As String)
        Dim el = root.Elements().FirstOrDefault(Function(e) e.Name.LocalName = elName)
        If el Is Nothing Then
            el = New XElement(elName, defaultVal)
            root.Add(el)
        ElseIf String.IsNullOrWhiteSpace(el.Value) Then
            el.Value = defaultVal
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no child has that local name, so callers guard the result with If(...,
    ''' "").
    ''' </summary>
    Private Function GetValue(root As XElement, localName As String) As String
        Return root.Elements() _
            .FirstOrDefault(Function(e) e.Name.LocalName = localName)?.Value
    End Function


    ''' <summary>
    ''' All existing attributes are dropped and namespace declarations are re-added. The full
    ''' partnership prefix set is added only when a T5013SlipAndSummary exists anywhere in the
    ''' document; otherwise only xsi is added.
    ''' </summary>
    Private Function Update_Submission_to_2024(fullDoc As XDocument) As (succeeded As Boolean, errorMessage As String)
        'All submissions start with:
        '<Submission xmlns="" xmlns:xsi="">
        'For T5013 submissions, it changes to: <Submission xmlns="" xmlns:xsi="" xmlns:ccms="" xmlns:sdt="" xmlns:olT661="" ...
        Dim submission As XElement = fullDoc.Descendants("Submission").FirstOrDefault
        If submission Is Nothing Then Return (False, "Could not find <Submission> in the XML.")

        ' RemoveAttributes also strips existing xmlns declarations, so the declarations set below
        ' fully replace them.
        submission.RemoveAttributes()
        If fullDoc.Descendants("T5013SlipAndSummary").FirstOrDefault IsNot Nothing Then
            submission.SetAttributeValue(XNamespace.Xmlns + "ccms", "http://www.cra-arc.gc.ca/xmlns/ccms/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "sdt", "http://www.cra-arc.gc.ca/xmlns/sdt/2-2-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "olT661", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olT661/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "olT661Parts1", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olT661Parts1/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "olT661Parts2", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olT661Parts2/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "olT661Parts3", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olT661Parts3/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "olT661Parts4", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olT661Parts4/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "olT661Parts5", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olT661Parts5/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "olT661Parts6", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olT661Parts6/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "olT661Parts7", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olT661Parts7/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "olT661Parts9", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olT661Parts9/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "olT661Parts10", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olT661Parts10/1-0-0")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols1", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols1/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols100", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols100/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols12", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols12/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols125", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols125/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols140", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols140/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols141", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols141/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols2", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols2/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols5", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols5/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols50", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols50/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols52", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols52/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols58", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols58/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols63", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols63/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols65", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols65/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols6", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols6/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols8", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols8/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols8-1", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols8-1/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "ols9", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/ols9/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "olsbr", "http://www.cra-arc.gc.ca/enov/ol/interfaces/efile/partnership/olsbr/1-0-1")
            submission.SetAttributeValue(XNamespace.Xmlns + "xsi", "http://www.w3.org/2001/XMLSchema-instance")
        Else
            submission.SetAttributeValue(XNamespace.Xmlns + "xsi", "http://www.w3.org/2001/XMLSchema-instance")
        End If
        Return (True, "")
    End Function

    ''' <summary>
    ''' A header still carrying TRNMTR_NM/l1_nm counts as pre-2024. A converted header has
    ''' TransmitterName instead, so the check is false and the conversion is never repeated on the
    ''' same file.
    ''' </summary>
    Private Function CheckIsPre2024(T619 As XElement) As Boolean
        Return T619.Element("TRNMTR_NM")?.Element("l1_nm") IsNot Nothing
    End Function

    Private Sub Update_T5_to_2025(T5El As XElement)
        For Each slip In T5El.Elements().Where(Function(e) e.Name.LocalName = "T5Slip")
            EnsureElement(slip, "sin", "000000000")

            ' A missing rcpnt_tcd becomes an empty string, so the Select falls to Case Else.
            Dim recipTypeCode = If(GetValue(slip, "rcpnt_tcd"), "").Trim

            Dim slpRcpntBnVal As String
            ' Only code "4" gets the RZ-style default; "3", blank and every other code get the
            ' RP-style one. Example: rcpnt_tcd " 4 " trims to "4" and yields 000000000RZ0000 when
            ' slp_rcpnt_bn is missing or blank.
            Select Case recipTypeCode
                Case "3" : slpRcpntBnVal = "000000000RP0000"
                Case "4" : slpRcpntBnVal = "000000000RZ0000"
                Case Else : slpRcpntBnVal = "000000000RP0000"
            End Select
            EnsureElement(slip, "slp_rcpnt_bn", slpRcpntBnVal)
            EnsureElement(slip, "rcpnt_tr_acct_nbr", "T00000000")
        Next
    End Sub

    Private Function Update_AGR1_to_2025(AGR1El As XElement) As (succeeded As Boolean, errorMessage As String)
        For Each slip In AGR1El.Elements().Where(Function(e) e.Name.LocalName = "AGR-1Slip")
            ' Descendants searches at any depth under the slip, and only the first Slip_Record is
            ' filled. A slip without one fails the whole conversion.
            Dim slipRec = slip.Descendants("Slip_Record").FirstOrDefault
            If slipRec Is Nothing Then Return (False, "Could not find <Slip_Record> in <AGR-1Slip>.")
            EnsureElement(slipRec, "sin", "000000000")
            EnsureElement(slipRec, "tr_nbr", "T00000000")
            EnsureElement(slipRec, "bn", "000000000RP0000")
        Next

        Dim summ = AGR1El.Descendants("AGR-1Summary").FirstOrDefault
        If summ Is Nothing Then Return (False, "Could not find <AGR-1Summary>.")
        ' Only the first direct filr_nbr child of the summary is removed.
        Dim filrNode = summ.Elements.FirstOrDefault(Function(e) e.Name.LocalName = "filr_nbr")
        If filrNode IsNot Nothing Then filrNode.Remove() 'filr_nbr must be blank or removed
        Return (True, "")
    End Function

    Private Function Update_T5008_to_2025(T5008El As XElement) As (succeeded As Boolean, errorMessage As String)
        ' Every slip must have both a disp_record and an ident_record, and the same three fields
        ' are defaulted in each. A missing record aborts the conversion with no file written.
        For Each slip In T5008El.Elements().Where(Function(e) e.Name.LocalName = "T5008Slip")
            Dim dispSlipRec = slip.Descendants("disp_record").FirstOrDefault
            If dispSlipRec Is Nothing Then Return (False, "Could not find <disp_record> in <T5008Slip>.")
            EnsureElement(dispSlipRec, "sin", "000000000")
            EnsureElement(dispSlipRec, "rcpnt_tr_acct_nbr", "T00000000")
            EnsureElement(dispSlipRec, "slp_rcpnt_bn", "000000000RP0000")

            Dim identSlipRec = slip.Descendants("ident_record").FirstOrDefault
            If identSlipRec Is Nothing Then Return (False, "Could not find <ident_record> in <T5008Slip>.")
            EnsureElement(identSlipRec, "sin", "000000000")
            EnsureElement(identSlipRec, "rcpnt_tr_acct_nbr", "T00000000")
            EnsureElement(identSlipRec, "slp_rcpnt_bn", "000000000RP0000")
        Next
        Return (True, "")
    End Function

    Private Function Update_T619_to_2024(fullDoc As XDocument, transmitterAccount As String, transmitterRepID As String, country As String) As (succeeded As Boolean, errorMessage As String)
        Dim T619 As XElement = fullDoc.Descendants("T619").FirstOrDefault
        If T619 Is Nothing Then Return (False, "Could not find <T619> in the XML.")

        ' Old header values are captured before the header is replaced. A missing child gives
        ' Nothing, which the XML literal below renders as an empty element.
        Dim sbmt_ref_id As String = T619.Element("sbmt_ref_id")?.Value
        Dim summ_cnt As String = T619.Element("summ_cnt")?.Value
        Dim lang_cd As String = T619.Element("lang_cd")?.Value
        Dim transmitter_name As XElement = T619.Element("TRNMTR_NM")?.Element("l1_nm")
        Dim T619_CNTC As XElement = T619.Element("CNTC")

        If transmitter_name Is Nothing Then Return (False, "XML is not in pre-2024 format.")
        ' At least one identifier is required, and either one alone is enough.
        If transmitterAccount = "" And transmitterRepID = "" Then Return (False, "Must supply either Transmitter account number or Transmitter Rep ID")
        transmitterAccount = transmitterAccount.ToUpper
        transmitterRepID = transmitterRepID.ToUpper
        country = country.ToUpper

        ' Checks run in the order SIN, BN15, NR, trust, so a value passing several validators gets
        ' the first matching wrapper. An empty account leaves this Nothing, and
        ' TransmitterAccountNumber is written empty.
        Dim transmitterAccountNumberXElement As XElement = Nothing
        If Common.IsValidSIN(transmitterAccount) Then
            transmitterAccountNumberXElement = <bn9><%= transmitterAccount %></bn9>
        ElseIf Common.IsValidBN15(transmitterAccount) Then
            transmitterAccountNumberXElement = <bn15><%= transmitterAccount %></bn15>
        ElseIf Common.IsValidNR(transmitterAccount) Then
            transmitterAccountNumberXElement = <nr4><%= transmitterAccount %></nr4>
        ElseIf Common.IsValidTrust(transmitterAccount) Then
            transmitterAccountNumberXElement = <trust><%= transmitterAccount %></trust>
        ElseIf transmitterAccount <> "" Then
            Return (False, "Invalid Transmitter Account number.")
        End If

        ' An empty Rep ID leaves this Nothing, and the literal then omits TransmitterRepID
        ' entirely.
        Dim transmitterRepIDXElement As XElement = Nothing
        If Common.IsValidRepID(transmitterRepID) Then
            transmitterRepIDXElement = <TransmitterRepID><RepID><%= transmitterRepID %></RepID></TransmitterRepID>
        ElseIf transmitterRepID <> "" Then
            Return (False, "Invalid Transmitter Rep ID format. It must be 7 characters long.")
        End If

        ' The country is inferred from the old address only when none was passed. Example: with
        ' country "" and prov_cd "QC" it becomes "CAN"; with prov_cd "WA" it stays empty and the
        ' call fails with NoCountryErrorMsg.
        If country = "" Then
            Dim prov_cd As String = T619.Element("TRNMTR_ADDR")?.Element("prov_cd")?.Value
            If Not String.IsNullOrEmpty(prov_cd) AndAlso canadianProvinces.Contains(prov_cd) Then
                country = "CAN"
            End If
        End If
        If country = "" Then Return (False, NoCountryErrorMsg)
        ' Because the value was uppercased earlier, "can" passes as "CAN", while "CA" or "CANA"
        ' fail.
        If Not Regex.IsMatch(country, "^[A-Z]{3}$") Then Return (False, "Invalid Transmitter Country code. It must be 3 characters long.")

        ' The literal is built without namespace imports, so every new element is unqualified like
        ' the rest of the document. TransmitterName receives the l1_nm element itself as a child,
        ' not just its text, and CNTC receives the old contact's child elements.
        Dim T619Repl As XElement =
            <T619>
                <TransmitterAccountNumber><%= transmitterAccountNumberXElement %></TransmitterAccountNumber>
                <%= transmitterRepIDXElement %>
                <sbmt_ref_id><%= sbmt_ref_id %></sbmt_ref_id>
                <summ_cnt><%= summ_cnt %></summ_cnt>
                <lang_cd><%= lang_cd %></lang_cd>
                <TransmitterName><%= transmitter_name %></TransmitterName>
                <TransmitterCountryCode><%= country %></TransmitterCountryCode>
                <CNTC><%= T619_CNTC?.Elements() %></CNTC>
            </T619>

        ' ReplaceWith swaps the node in place, so later Descendants("T619") calls find the new
        ' header.
        T619.ReplaceWith(T619Repl)
        Return (True, "")
    End Function

    Private Sub Update_T619_to_2025(fullDoc As XDocument)
        Dim T619 As XElement = fullDoc.Descendants("T619").FirstOrDefault
        If T619 IsNot Nothing Then
            Dim transmitterElement = T619.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "TransmitterRepID")
            ' A TransmitterRepID that is present but blank is removed. One with content, or no
            ' element at all, is left as is.
            If transmitterElement IsNot Nothing AndAlso String.IsNullOrWhiteSpace(transmitterElement.Value) Then
                transmitterElement.Remove()
            End If
        End If
    End Sub

    Private Function FindCRAQuirks(fullDoc As XDocument) As List(Of String)
        'CRA quirk - they are looking for a '&apos;' or '&quot;', but XDocument will instead change this to just a '. 
        'So we should save these elements so we can replace them back after XDocument changes them
        Dim elementsNeedingEscapes As New List(Of String)
        ' Every text node, CDATA included, is checked. Each distinct parent serialization
        ' containing an apostrophe or double quote is recorded once, in document order.
        For Each t In fullDoc.DescendantNodes.OfType(Of XText)()
            Dim text As String = t.Value
            If text.Contains("'") OrElse text.Contains("""") Then
                Dim parent As XElement = t.Parent
                If parent IsNot Nothing Then
                    ' DisableFormatting gives a leaf element exactly as the writer emits it, for
                    ' example <nm>A'B</nm>, since neither escapes ' or " in text content.
                    Dim elementRaw As String = parent.ToString(SaveOptions.DisableFormatting)
                    If Not elementsNeedingEscapes.Contains(elementRaw) Then
                        elementsNeedingEscapes.Add(elementRaw)
                    End If
                End If
            End If
        Next
        Return elementsNeedingEscapes
    End Function

    ''' <summary>
    ''' Post-processes the saved file as plain text. The file is then rewritten with Encoding.UTF8,
    ''' which also writes a byte order mark.
    ''' </summary>
    Private Sub ApplyCRAQuirks(xmlPath As String, needsEscaping As List(Of String))
        ' Load raw file text
        Dim lines = File.ReadAllLines(xmlPath)
        ' Replace the encoding in the <?xml ... ?> declaration line
        If lines.Length > 0 Then
            Dim firstLine = lines(0)
            ' Change encoding attribute to "UTF-8" (uppercase) if it's "utf-8" lowercase
            Dim encodingIndex = firstLine.IndexOf("utf-8", StringComparison.OrdinalIgnoreCase)
            ' Only the first case-insensitive match on the declaration line is replaced, so
            ' encoding="utf-8" becomes encoding="UTF-8".
            If encodingIndex >= 0 Then
                ' replace exactly the case as written: "UTF-8" uppercase
                lines(0) = firstLine.Remove(encodingIndex, 5).Insert(encodingIndex, "UTF-8")
            End If
        End If
        ' Lines are rejoined with Environment.NewLine and no trailing newline. On Windows this
        ' reproduces the CRLF endings the writer used, which the exact-string replacement below
        ' depends on.
        Dim rawXml = String.Join(Environment.NewLine, lines)

        ' Replace raw ' and " in .xml file with &apos; and &quot; that XDocument removed. CRA wants these
        For Each elementRaw In needsEscaping
            ' For example, <nm>A'B</nm> becomes <nm>A&apos;B</nm>. Every occurrence of that exact
            ' string in the file is replaced.
            Dim escapedText As String = Regex.Replace(elementRaw, ">[^<]*<", Function(m) m.Value.Replace("'", "&apos;").Replace("""", "&quot;"))
            ' Replacement is global on the file text, so identical elements elsewhere are escaped
            ' as well. An element already escaped cannot match again, because its new form no
            ' longer contains the raw quote characters.
            rawXml = rawXml.Replace(elementRaw, escapedText)
        Next

        ' Write back with UTF-8 encoding
        File.WriteAllText(xmlPath, rawXml, Encoding.UTF8)
    End Sub

End Module
