''' <summary>
''' The transaction file written from the list.
''' </summary>
Public Class TransactionFileTests
    ''' <summary>
    ''' Rows keep their list order, so the second 1-Point QC row follows the Replicate row with no
    ''' new header. The returned 3 matches the three entries, while the file holds five lines.
    ''' </summary>
    <Fact>
    Public Sub EachRowIsALineWithAHeaderBeforeTheFirstOfEachAssessmentType()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim oFirst As ucTransaction = AddEntry(oMain, "btn1PointQualityControl", OnePointQC)
        Dim oReplicate As ucTransaction = AddEntry(oMain, "btnReplicate", "ActionIndicator=I", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "AssessmentDate=20261201", "ParameterCode=88101", "POC=3", "MonitorMethodCode=145", "ReportedUnit=105", "ReplicateValue1=11.8")
        ' This entry differs from the first only in its assessment concentration, 1.47, so the
        ' last line can be told apart from the second.
        Dim oSecond As ucTransaction = AddEntry(oMain, "btn1PointQualityControl", OnePointQC.Select(Function(v) v.Replace("1.48", "1.47")).ToArray())
        Dim strFile As String = Path.GetTempFileName()

        Assert.Equal(3, OnUi(Function() oMain.WriteTransactionFile(strFile)))
        ' The 1-Point QC header is spelled out in full, but the Replicate header comes from the
        ' transaction through TransactionHeader("#", "|"). Each 1-Point QC data line ends with a
        ' trailing bar.
        Assert.Equal({"#|TransactionType|ActionIndicator|AssessmentType|PerformingAgency|StateCodeTribalIndicator|CountyCodeTribalCode|SiteNumber|ParameterCode|POC|AssessmentDate|AssessmentNumber|MonitorMethodCode|ReportedUnit|MonitorConcentration|AssessmentConcentration",
                      "QA|I|1-Point QC|0901|03|001|0001|42101|1|20261201|1|054|007|1.5|1.48|",
                      OnUi(Function() oReplicate.Transaction.TransactionHeader("#", "|")),
                      Delimited(oReplicate),
                      "QA|I|1-Point QC|0901|03|001|0001|42101|1|20261201|1|054|007|1.5|1.47|"}, File.ReadAllLines(strFile))
        File.Delete(strFile)
    End Sub

    <Fact>
    Public Sub AnNpapTransactionIsWrittenInTheOldFormat()
        ' The NPAP transaction is seeded straight into the database under saved set S1, with the
        ' same element names the list would store.
        StartProgramWithReferenceData(
            "Insert Into SavedTransactions Values ('S1', 'NPAP audit', 'Y');
             Insert Into Transactions Values ('S1', 'T1', 'NPAP');
             Insert Into TransactionElements Values ('T1', 'E1', 'TransactionType', 'QA'), ('T1', 'E2', 'ActionIndicator', 'I'),
                 ('T1', 'E3', 'StateCodeTribalIndicator', '03'), ('T1', 'E4', 'CountyCodeTribalCode', '001'), ('T1', 'E5', 'SiteNumber', '0001'),
                 ('T1', 'E6', 'ParameterCode', '42101'), ('T1', 'E7', 'POC', '1'), ('T1', 'E8', 'AssessmentDate', '20261201'),
                 ('T1', 'E9', 'AssessmentNumber', '2'), ('T1', 'E10', 'NPAPType', 'TTP'), ('T1', 'E11', 'MonitorMethodCode', '054'),
                 ('T1', 'E12', 'ReportedUnit', '007'), ('T1', 'E13', 'Level1MonitorConcentration', '0.04'), ('T1', 'E14', 'Level1AssessmentConcentration', '0.041');")
        Dim oMain As frmMain = RestartProgram()
        Dim strFile As String = Path.GetTempFileName()

        ' The seeded set is loaded into the list by its key before the file is written.
        OnUi(Sub() oMain.LoadTransactions("S1"))
        OnUi(Function() oMain.WriteTransactionFile(strFile))
        Dim astrLines() As String = File.ReadAllLines(strFile)
        ' Only the start of the older header is checked, so columns added after DurationCode do
        ' not affect this test.
        Assert.StartsWith("#|TransactionType|ActionIndicator|StateCodeTribalIndicator|CountyCodeTribalCode|SiteNumber|ParameterCode|POC|AccuracyAuditIDNumber|DurationCode|", astrLines(0))
        ' In the older layout, AssessmentNumber 2 lands in the AccuracyAuditIDNumber column and
        ' DurationCode stays empty. The unit 007 comes before the method 054, and the Level1
        ' assessment value 0.041 precedes the monitor value 0.04.
        Assert.Equal("QA|I|03|001|0001|42101|1|2||007|054|||20261201||||TTP||||0.041|0.04||||||||||", astrLines(1))
        File.Delete(strFile)
    End Sub
End Class
