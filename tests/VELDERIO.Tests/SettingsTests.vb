Imports System.Xml.Linq

''' <summary>
''' Saves options through frmSetting from the invoice screen and checks that they are stored, shown
''' again and applied. The invoice screen must follow the saved date filter. After a reload the
''' stored values must still be there, the dialog must show them, and Cancel must drop an edit. An
''' exported invoice must then carry the chosen memo fields and class.
''' </summary>
Public Class SettingsTests
    Inherits Harness

    <Fact>
    Public Sub SettingsAreSavedReadBackAndFollowedByTheInvoiceScreenAndTheExport()
        Dim frm As frmMain = InvoiceTests.OpenInvoices("1")
        Ui.Answer(Of frmSetting)(Sub(f)
                                     f.chkClaim.Checked = True
                                     f.chkInsured.Checked = True
                                     f.rbtnFileCodeWith.Checked = True
                                     f.rbtnInvoiceDate.Checked = True
                                     f.rbtnAutomatic.Checked = True
                                     f.btnOk.PerformClick()
                                 End Sub)
        Ui.Run(Sub() frm.btnSetting.PerformClick())
        ' After OK, choosing Invoice Date relabels the invoice filter group straight away.
        Assert.Equal("Filter on Invoice Date", frm.gbInvoice.Text)

        ' Overwriting the in-memory value and then calling Reload proves InvoiceDate and 1 came
        ' from the saved settings, not from memory.
        Global.VELDERIO.My.Settings.DataFilterOn = DateFilters.None
        Global.VELDERIO.My.Settings.Reload()
        Assert.Equal({DateFilters.InvoiceDate, 1}, {Global.VELDERIO.My.Settings.DataFilterOn, Global.VELDERIO.My.Settings.UseFileCodeAsClassCodeNew})
        Dim shown As Boolean() = Nothing
        Ui.Answer(Of frmSetting)(Sub(f)
                                     shown = {f.chkClaim.Checked, f.chkInsured.Checked, f.chkAdjuster.Checked, f.rbtnFileCodeWith.Checked, f.rbtnInvoiceDate.Checked, f.rbtnAutomatic.Checked}
                                     f.chkClaim.Checked = False
                                     f.btnCancel.PerformClick()
                                 End Sub)
        Ui.Run(Sub() frm.btnSetting.PerformClick())
        ' The dialog shows what was saved, with Adjuster unticked. Unticking Claim and then
        ' pressing Cancel leaves IncludeClaimNo true.
        Assert.Equal({True, True, False, True, True, True}, shown)
        Assert.True(Global.VELDERIO.My.Settings.IncludeClaimNo)

        Ui.Run(Sub() frm.btnShowInvoices.PerformClick())
        Assert.Equal({"AC-26-1001", "AC-26-1002"}, InvoiceTests.Listed(frm).OrderBy(Function(s) s))
        InvoiceTests.Tick(frm, "AC-26-1001")
        Ui.Answer(Of frmCustMapping)(Sub(f) f.btnAddNew.PerformClick())
        Ui.Answer(Of frmServiceItem)(Sub(f)
                                         f.cmbQBAccount.SelectedIndex = 0
                                         f.btnAdd.PerformClick()
                                     End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())
        Dim inv As XElement = InvoiceTests.QBCompany().Elements("Invoice").Single()
        ' The memo lists claim then insured, each followed by ", ". The class is AC, the prefix of
        ' invoice AC-26-1001.
        Assert.Equal("CLAIM#: ACM-55012, INSURED: Robert Hayes, ", inv.Element("Memo").Value)
        Assert.Equal("AC", inv.Element("ClassRef").Element("FullName").Value)
        ' The exported invoice leaves the list and only AC-26-1002 remains.
        Assert.Equal({"AC-26-1002"}, InvoiceTests.Listed(frm))
    End Sub
End Class
