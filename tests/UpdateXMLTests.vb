Imports System.IO
Imports Xunit

Public Class UpdateXMLTests

    ' Each test writes its input into a new temp folder and converts it as the form does.
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    ''' <summary>
    ''' Always saves the input as in.xml and asks ModifyXmlFile to write in_UPDATED.xml in the same
    ''' folder, returning its success flag and error text unchanged so tests can compare the whole
    ''' tuple.
    ''' </summary>
    Private Function Convert(input As XDocument, account As String, repID As String, Optional country As String = "") As (succeeded As Boolean, errorMessage As String)
        Dim inputPath = Path.Combine(folder, "in.xml")
        input.Save(inputPath)
        Return ModifyXmlFile(inputPath, Path.Combine(folder, "in_UPDATED.xml"), account, repID, country)
    End Function

    ''' <summary>
    ''' Builds a submission in the older T619 layout; provCd fills the transmitter province, and
    ''' returnEl, when given, replaces the default Return that holds one slip without a sin and one
    ''' slip with a sin.
    ''' </summary>
    Private Shared Function T5Submission2023(Optional provCd As String = "ON", Optional returnEl As XElement = Nothing) As XDocument
        Return New XDocument(
            <Submission xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance">
                <T619>
                    <sbmt_ref_id>REF001</sbmt_ref_id>
                    <summ_cnt>1</summ_cnt>
                    <lang_cd>E</lang_cd>
                    <TRNMTR_NM><l1_nm>O'Brien Filing</l1_nm></TRNMTR_NM>
                    <TRNMTR_ADDR><prov_cd><%= provCd %></prov_cd></TRNMTR_ADDR>
                    <CNTC><cntc_nm>Ann Lee</cntc_nm></CNTC>
                </T619>
                <%= If(returnEl, <Return>
                                     <T5>
                                         <T5Slip><rcpnt_tcd>4</rcpnt_tcd></T5Slip>
                                         <T5Slip><rcpnt_tcd>1</rcpnt_tcd><sin>046454286</sin></T5Slip>
                                     </T5>
                                 </Return>) %>
            </Submission>)
    End Function

    <Fact>
    Public Sub Update_ConvertsA2023T5Submission()
        ' The account number is passed in lowercase and no rep ID or country is given.
        Dim result = Convert(T5Submission2023(), "046454286rp0001", "")
        Assert.Equal((True, ""), result)

        Dim text = File.ReadAllText(Path.Combine(folder, "in_UPDATED.xml"))
        ' Only the XML declaration, the text before the first "?>", is searched for the UTF-8
        ' encoding.
        Assert.Contains("encoding=""UTF-8""", text.Substring(0, text.IndexOf("?>")))
        ' In the raw text the apostrophe must be written as an entity, while the parsed value
        ' below reads back as a plain apostrophe.
        Assert.Contains("<l1_nm>O&apos;Brien Filing</l1_nm>", text)
        Dim output = XDocument.Parse(text)
        Dim t619 = output.Root.Element("T619")
        ' The account number comes back uppercased inside a bn15 element.
        Assert.Equal("046454286RP0001", t619.Element("TransmitterAccountNumber").Element("bn15").Value)
        Assert.Null(t619.Element("TransmitterRepID"))
        Assert.Equal("O'Brien Filing", t619.Element("TransmitterName").Element("l1_nm").Value)
        ' No country was passed, so CAN here comes from the ON province code; with an empty
        ' province the call fails, as the rejection test shows.
        Assert.Equal("CAN", t619.Element("TransmitterCountryCode").Value)
        Assert.Equal("Ann Lee", t619.Element("CNTC").Element("cntc_nm").Value)
        Assert.Null(t619.Element("TRNMTR_NM"))

        Dim slips = output.Descendants("T5Slip").ToList
        ' The slip with no sin gets all-zero placeholders for sin, business number and trust
        ' account.
        Assert.Equal({"000000000", "000000000RZ0000", "T00000000"}, {slips(0).Element("sin").Value, slips(0).Element("slp_rcpnt_bn").Value, slips(0).Element("rcpnt_tr_acct_nbr").Value})
        ' The slip that already has a sin keeps it and gains only a zero-filled business number
        ' with a different suffix than the first slip.
        Assert.Equal({"046454286", "000000000RP0000"}, {slips(1).Element("sin").Value, slips(1).Element("slp_rcpnt_bn").Value})
    End Sub

    <Fact>
    Public Sub Update_RejectsFilesItCannotConvert()
        Assert.Equal((False, "Must supply either Transmitter account number or Transmitter Rep ID"), Convert(T5Submission2023(), "", ""))
        ' The rep ID is valid here, so failure comes only from having neither a province nor a
        ' country.
        Assert.Equal((False, NoCountryErrorMsg), Convert(T5Submission2023(provCd:=""), "", "AB12345"))
        ' "Canada" has six characters and is rejected rather than mapped to a code.
        Assert.Equal((False, "Invalid Transmitter Country code. It must be 3 characters long."), Convert(T5Submission2023(provCd:=""), "", "AB12345", "Canada"))
        ' Differs from the account in the success test only in the ninth digit.
        Assert.Equal((False, "Invalid Transmitter Account number."), Convert(T5Submission2023(), "046454287", ""))
        Assert.Equal((False, "Invalid Transmitter Rep ID format. It must be 7 characters long."), Convert(T5Submission2023(), "", "AB1234"))
        ' A submission whose only child after T619 is not a Return is refused.
        Assert.Equal((False, "Unrecognized XML format (no <Return> elements)"), Convert(T5Submission2023(returnEl:=<Other/>), "", "AB12345"))
        Assert.Equal((False, "Could not find <AGR-1Summary>."), Convert(T5Submission2023(returnEl:=<Return><AGR-1/></Return>), "", "AB12345"))
        Assert.Equal((False, "Could not find <ident_record> in <T5008Slip>."),
                     Convert(T5Submission2023(returnEl:=<Return><T5008><T5008Slip><disp_record/></T5008Slip></T5008></Return>), "", "AB12345"))
        ' None of the rejected inputs may leave an output file behind.
        Assert.False(File.Exists(Path.Combine(folder, "in_UPDATED.xml")))
    End Sub

    <Fact>
    Public Sub Update_ConvertsA2024AGR1SubmissionWithoutAccountOrRepID()
        Dim input As New XDocument(
            <Submission>
                <T619>
                    <TransmitterAccountNumber><bn9>046454286</bn9></TransmitterAccountNumber>
                    <TransmitterRepID><RepID></RepID></TransmitterRepID>
                    <TransmitterName><l1_nm>Farm Co</l1_nm></TransmitterName>
                </T619>
                <Return>
                    <AGR-1>
                        <AGR-1Slip><Slip_Record><sin>046454286</sin></Slip_Record></AGR-1Slip>
                        <AGR-1Summary><filr_nbr>123</filr_nbr><tot>5</tot></AGR-1Summary>
                    </AGR-1>
                </Return>
            </Submission>)
        ' The input already uses the newer element names and succeeds with empty account and rep
        ' ID, unlike the older-layout input at the start of the rejection test.
        Assert.Equal((True, ""), Convert(input, "", ""))

        Dim output = XDocument.Load(Path.Combine(folder, "in_UPDATED.xml"))
        ' The empty RepID wrapper is dropped entirely rather than kept empty.
        Assert.Null(output.Descendants("TransmitterRepID").FirstOrDefault)
        Assert.Equal("046454286", output.Descendants("bn9").Single.Value)
        Dim slipRecord = output.Descendants("Slip_Record").Single
        ' The slip record keeps its sin and gains zero-filled tr_nbr and bn values.
        Assert.Equal({"046454286", "T00000000", "000000000RP0000"}, {slipRecord.Element("sin").Value, slipRecord.Element("tr_nbr").Value, slipRecord.Element("bn").Value})
        ' filr_nbr is removed from the summary while the other summary fields, such as tot, stay.
        Assert.Null(output.Descendants("filr_nbr").FirstOrDefault)
        Assert.Equal("5", output.Descendants("tot").Single.Value)
    End Sub

    <Fact>
    Public Sub Validators_AcceptOnlyWellFormedNumbers()
        Assert.True(IsValidSIN("046454286"))
        ' Changing only the last digit makes a SIN invalid, so that digit is checked against the
        ' others.
        Assert.False(IsValidSIN("046454287"))
        ' A trailing space fails even though the length is nine.
        Assert.False(IsValidSIN("04645428 "))
        Assert.True(IsValidBN15("046454286RC0001"))
        ' The two letters after the nine digits must be a recognized pair.
        Assert.False(IsValidBN15("046454286XX0001"))
        Assert.True(IsValidNR("ABC123456"))
        ' Needs three letters then six digits; two letters then seven digits fails.
        Assert.False(IsValidNR("AB1234567"))
        Assert.True(IsValidTrust("T12345678"))
        ' A trust number needs T followed by eight digits.
        Assert.False(IsValidTrust("T1234567"))
        Assert.True(IsValidRepID("AB12345"))
        ' Rep IDs must be exactly seven characters.
        Assert.False(IsValidRepID("AB123456"))
    End Sub

End Class
