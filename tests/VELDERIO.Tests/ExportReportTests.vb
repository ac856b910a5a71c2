Imports System.Reflection

Public Class ExportReportTests
    Inherits Harness

    ''' <summary>
    ''' Keeps the first three comma-separated fields, so the lines compare without their dates. An
    ''' empty line stays empty.
    ''' </summary>
    Private Shared Function Fields(ByVal pLine As String) As String
        Return String.Join(",", pLine.Split(","c).Take(3))
    End Function

    <Fact>
    Public Sub ReportFromTheMenuIsTheCsvOfTheExportedInvoicesOfTheDatesWithTheTotalLine()
        Login("1")
        Dim sFile As String = Path.Combine(Path.GetDirectoryName(DataFile), "report.csv")
        ' The report form's step sets the range and clicks Report, which opens the save dialog
        ' that SaveAs answers. Both must be registered before Run, because Run clears its
        ' handlers.
        Dialogs.Steps(Of frmExportReport)(Sub(f)
                                              f.dtpFromDate.Value = New Date(2026, 12, 1)
                                              f.dtpToDate.Value = New Date(2026, 12, 31)
                                              f.btnReport.PerformClick()
                                          End Sub)
        Dialogs.SaveAs(sFile)
        Dim menu As New mainMenu
        menu.Show()
        Ui.Run(Sub() menu.btnExportReport.PerformClick())

        Assert.Equal({"Report exported to " & sFile}, Ui.Messages)
        Dim lines() As String = File.ReadAllLines(sFile)
        Assert.StartsWith("Export report ,", lines(0))
        Assert.Equal("InvoiceNumber,CompanyName,InvoiceTotal,InvoiceDate,QBInvoiceNumber,ExportedDate", lines(2))
        ' Invoices 103-105 were updated in December; 106 (June) and the unexported ones are left out.
        Assert.Equal({"HM-26-0950,Harbor Mutual|Region 2,$580.00", "HM-26-0871,Harbor Mutual|Region 2,$610.00", "HM-26-0812,Harbor Mutual|Region 2,$380.00", ""},
                     lines.Skip(3).Take(4).Select(AddressOf Fields))
        ' The total line sums the three listed invoices: 580 + 610 + 380 = 1570.
        Assert.Equal("Quantity  3,Total Amount ,$1570.00", lines(7))
        Assert.Equal(8, lines.Length)
    End Sub

    <Fact>
    Public Sub NoFileChosenOrAServiceErrorLeavesTheFormOpenWithoutAReport()
        Login("1")
        Dim frm As New frmExportReport
        frm.Show()
        ' Cancel answers the file dialog. With no path, the form only warns and OutputFile stays
        ' unset.
        Dialogs.Cancel()
        Ui.Run(Sub() frm.btnReport.PerformClick())
        Assert.Equal({"Please select the path to save the report file"}, Ui.Messages)
        Assert.Null(frm.OutputFile)

        ' A wrong encrypted password makes the report request fail. The error must be shown and
        ' logged, and the form must stay open with DialogResult None.
        General.Password = clsCryptography.Encrypt("wrong")
        Ui.Run(Sub() frm.btnReport.PerformClick())
        Assert.StartsWith("Error: While exporting report...", Ui.Messages.Single())
        Assert.Contains("Error: While exporting report...", File.ReadAllText(General.LogFileName))
        Assert.True(frm.Visible)
        Assert.Equal(DialogResult.None, frm.DialogResult)
    End Sub
End Class

''' <summary>
''' Answers the program's windows in steps: each time the window comes back on top, its next step
''' runs; and Mono's file dialogs, as their user would.
''' </summary>
Friend Module Dialogs
    Public Sub Steps(Of T As Form)(ByVal ParamArray pSteps() As Action(Of T))
        ' Wraps each typed step as an Action(Of Form), so the private overload can also serve
        ' window types that are known only at run time.
        Steps(GetType(T), pSteps.Select(Function(s) New Action(Of Form)(Sub(f) s(CType(f, T)))).ToArray())
    End Sub

    ''' <summary>
    ''' Answers the next file dialog as its user would: types the path into its file name box and
    ''' clicks Save.
    ''' </summary>
    Public Sub SaveAs(ByVal pPath As String)
        ' The file dialog's window is a non-public nested type of CommonDialog, found by
        ' reflection. The path goes into the only combo that is exactly a ComboBox with the
        ' DropDown style, which excludes derived combo types.
        Steps(GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic),
              Sub(f)
                  Dim all As List(Of Control) = Controls(f)
                  all.OfType(Of ComboBox).Single(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = pPath
                  all.OfType(Of Button).Single(Function(b) b.Text = "Save").PerformClick()
              End Sub)
    End Sub

    ''' <summary>
    ''' Cancels the next file dialog.
    ''' </summary>
    Public Sub Cancel()
        Steps(GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic),
              Sub(f) Controls(f).OfType(Of Button).Single(Function(b) b.Text = "Cancel").PerformClick())
    End Sub

    Private Sub Steps(ByVal pType As Type, ByVal ParamArray pSteps() As Action(Of Form))
        ' n counts the steps already run. Each time the window is handed over, the next step runs;
        ' once all steps have run, further calls return without acting.
        Dim n As Integer = 0
        Dim handler As Action(Of Form) = Sub(f)
                                             If n = pSteps.Length Then Return
                                             n += 1
                                             pSteps(n - 1)(f)
                                         End Sub
        ' Ui.Answer is generic in the window type, and pType is known only at run time. Typed and
        ' Answer are therefore closed over pType with MakeGenericMethod and invoked by reflection.
        Dim typed As Object = GetType(Dialogs).GetMethod("Typed", BindingFlags.NonPublic Or BindingFlags.Static).MakeGenericMethod(pType).Invoke(Nothing, {handler})
        GetType(Ui).GetMethod("Answer").MakeGenericMethod(pType).Invoke(Nothing, {typed})
    End Sub

    Private Function Typed(Of T As Form)(ByVal pHandler As Action(Of Form)) As Action(Of T)
        Return Sub(f) pHandler(f)
    End Function

    Private Function Controls(ByVal pControl As Control) As List(Of Control)
        Dim all As New List(Of Control)
        ' Depth-first: each child is followed by all of its descendants.
        For Each child As Control In pControl.Controls
            all.Add(child)
            all.AddRange(Controls(child))
        Next
        Return all
    End Function
End Module
