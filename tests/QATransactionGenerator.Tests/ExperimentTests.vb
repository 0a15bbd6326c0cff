Public Class ExperimentTests
    Const cnstSeed As String = "Insert Into ActionIndicators Values ('D','Delete'),('I','Insert'),('U','Update');
Insert Into States Values ('01','AL','001','Alpha County');
Insert Into Sites Values ('01','001','0001','First Site','');
Insert Into Parameter_Codes Values ('44201','Ozone');
Insert Into Monitors Values ('01','001','0001','44201','1','');
Insert Into Sampling_Methodologies Values ('44201','087','Instrumental','Ultra Violet','EQOA-0880-047');
Insert Into Units Values ('007','Parts per million','CONCENTRATION');
Insert Into Protocols Values ('007','44201');
Insert Into Agencies Values ('0901','Agency One');"

    <Fact>
    Public Sub AddOnePointQC()
        Dim oMain As frmMain = StartProgram(cnstSeed)
        Dim lstTexts As New List(Of String)
        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btn1PointQualityControl"),
             Enter("OK", "ActionIndicator=I", "PerformingAgency=0901", "StateCodeTribalIndicator=01", "CountyCodeTribalCode=001", "SiteNumber=0001", "ParameterCode=44201", "POC=1", "AssessmentDate=20261201", "MonitorMethodCode=087", "ReportedUnit=007", "MonitorConcentration=0.071", "AssessmentConcentration=0.070"))
        Dim oRow = Rows(oMain).Single()
        Dim strMsg As String = ""
        Dim oForm As frmTransactionBase = oRow.TransactionForm
        Dim details = OnUi(Function() String.Join(";", Fields(oForm).Select(Function(fl) fl.FieldDefinition.ToString & ":" & fl.Validate(New clsValidationArgs()).ToString & "/" & fl.FieldValidationStatus.ToString & "[" & CStr(fl.ErrorMessage) & "|" & CStr(fl.WarningMessage) & "]")))
        Console.WriteLine("DETAILS " & OnUi(Function() oRow.TransactionForm.ErrorMessage).Replace(vbCrLf, "<NL>") & " || " & details)
        Assert.Equal("QA|I|1-Point QC|0901|01|001|0001|44201|1|20261201|1|087|007|0.071|0.07|", OnUi(Function() oRow.Transaction.asDelimitedTransaction("|")))
        Assert.Equal(frmTransactionBase.ValidationStates.enValid, OnUi(Function() oRow.Status))
        ' edit, cancel
        OnUi(Sub() oRow.btnEditTransaction.PerformClick(), Sub(f) ClickButton(f, "OK"))
        Assert.Equal("QA|I|1-Point QC|0901|01|001|0001|44201|1|20261201|1|087|007|0.071|0.07|", OnUi(Function() oRow.Transaction.asDelimitedTransaction("|")))
    End Sub
End Class
