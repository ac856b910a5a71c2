' Exports one invoice to QuickBooks from a header DataRow and a DataView of line rows, and returns
' True only when QuickBooks accepts the request. It first makes sure the referenced records exist,
' creating them where needed: the customer (through the mapping dialog), an optional job, the
' sales rep, the class and each line's service item. It then builds one InvoiceAdd request on the
' shared MsgRq, sends it through sessMgr and records the result. Lookup helpers leave their
' results in class fields such as msCustTxnID, msJobListID, msRepListID, sClassListID and
' msShipViaListID, and this method reads those fields right after each call. The lookups must
' therefore run before the request is built.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Office.Interop
Imports QBFC7Lib
Partial Public Class clsQuickBooks

#Region "QB related real functions"

#Region "AddInvoice"

	''' <summary>
	''' Returns False on a user cancel, on a failed helper step or on a non-OK QuickBooks status.
	''' Exceptions are caught at the end and reported through the Errors event.
	''' </summary>
	Public Overridable Function AddInvoiceFor11858(ByVal InvoiceRow As DataRow, ByVal InvoiceDetails As DataView) As Boolean
		Dim InvoiceDetailRow As DataRow
		Dim InvAddRq As IInvoiceAdd
		Dim InvoiceLineAdd As IInvoiceLineAdd
		Dim InvoiceRet As IInvoiceRet
		Dim i As Integer
		' Stays False on every path except a qbsOK response.
		Dim IsAddInvoice As Boolean = False

		Dim IsRepAvailable As Boolean
		Dim QBCustomerID As String = ""
		Dim QBPONumber As String = ""
		Dim sInvoiceNo As String = ""
		Dim sClassCode As String = ""
		Dim sUserCode As String = ""
		Dim sSalRepName As String = ""
		Dim sCustomerListID As String = ""
		Dim sJobListID As String = ""
		Dim sServiceName As String = ""
		Dim bPropertyTaxable As Boolean = False
		' Both texts hold msTaxID as it is when the method starts. They must match the QuickBooks
		' status message exactly (ignoring case) for the tax-preference prompt below to be shown.
		Dim sErrorMessageVariant1 As String = "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & msTaxID & """ in the Invoice line.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
		Dim sErrorMessageVariant2 As String = "There is an invalid reference to QuickBooks item line sales tax code ref """ & msTaxID & """ in the Invoice.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
		Dim strCompanyName As String = String.Empty
		Dim bIsServiceTaxable As Boolean = False
		Dim sLogMessage As String
		Try

			' strCompanyName is used for the customer, job and mapping lookups. The raw
			' CompanyName column is used for the FileTrac mapping record and the ship-via entry.
			strCompanyName = GetFileTracCompanyName(InvoiceRow("CompanyName").ToString().Trim())
			'Add the customer check here also
			Dim bAddCustomer As Boolean = False
			' The customer needs resolving when QBListID is blank or when QuickBooks no longer
			' finds that list ID under the company name.
			If InvoiceRow.IsNull("QBListID") OrElse InvoiceRow("QBListID").ToString().Trim() = "" Then
				bAddCustomer = True
			ElseIf Not IsCustomerFound(strCompanyName, InvoiceRow("QBListID").ToString().Trim()) Then
				bAddCustomer = True
			End If

			' The dialog is modal. Cancel stops the export. A mapped customer takes its ID from
			' the dialog. An added customer is looked up again by name, and only if that fails is
			' it created from the address columns.
			If bAddCustomer = True Then
				Dim objCustMapping As New frmCustMapping()
				objCustMapping.FileTracCustomerName = strCompanyName
				objCustMapping.objQuickBooks = Me

				objCustMapping.ShowDialog()

				If objCustMapping.IsCancelClicked Then
					RaiseEvent Errors("User has cancelled to add customer '" & strCompanyName & "'", "AddInvoice")
					Return False
				Else
					If objCustMapping.IsCustomerMapped = True Then
						QBCustomerID = objCustMapping.QBCustomerID
					ElseIf objCustMapping.IsCustomerAdded Then
						''If Customer is added to QB, get the same customer in QB using the name.
						If IsCustomerFound(strCompanyName) Then
							'as we are catching txnId and name...  so we don't need to fire the query again...
							QBCustomerID = msCustTxnID
						Else
							'nothing is matching, add the customer
							If Not AddCustomer(strCompanyName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then
								Return False
							Else
								'as we are catching txnId and name...  so we don't need to fire the query again...
								QBCustomerID = msCustTxnID
							End If
						End If
					End If

					' The mapping is saved to FileTrac and to the invoice row only when a
					' non-blank ID was obtained.
					If QBCustomerID IsNot Nothing AndAlso QBCustomerID.Trim() <> "" Then
						AddCustomerListToFileTrac(CStr(InvoiceRow("CompanyName")), QBCustomerID.Trim())
						UpdateQBCustListID(InvoiceRow, QBCustomerID.Trim())
					End If
				End If
			Else
				QBCustomerID = CStr(InvoiceRow("QBListID"))
			End If

			' IsJobFound and AddJob both leave the job's list ID in msJobListID. If InvoiceNumber
			' is null, sJobListID stays empty and the customer ID is used on the request instead.
			If My.Settings.UseCustomerJob Then
				If Not InvoiceRow.IsNull("InvoiceNumber") Then
					'Check for this job, if not found, add it...
					If Not IsJobFound(CStr(InvoiceRow("InvoiceNumber")), strCompanyName, QBCustomerID.Trim()) Then
						If Not AddJob(CStr(InvoiceRow("InvoiceNumber")), QBCustomerID, strCompanyName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then
							Return False
						Else
							'Set sJobListID
							sJobListID = msJobListID
						End If
					Else
						sJobListID = msJobListID
					End If
				End If
			End If

			'Check if the sales rep is available in QB
			Try
				' This block has its own Try, so any failure here only leaves the sales rep off
				' the invoice instead of stopping the export.
				If Not InvoiceRow.IsNull("adjName") Then
					sSalRepName = CStr(InvoiceRow("adjName"))
				Else
					sSalRepName = ""
				End If
				If Not InvoiceRow.IsNull("UserCode") Then
					sUserCode = CStr(InvoiceRow("UserCode"))
				Else
					sUserCode = ""
				End If
				' With a blank user code no lookup is made and no SalesRepRef is set later.
				If sUserCode.Trim() <> "" Then
					'Check if SalesRep is in QB or else add it to QB...
					IsRepAvailable = IsSalesRepFound(sUserCode, sSalRepName)
				Else
					IsRepAvailable = False
				End If
			Catch ex As Exception
				IsRepAvailable = False
			End Try

			Try
				' Mode 1 takes the first two characters of the invoice number, for example
				' "AB12345" gives class "AB", and creates the class if it is missing. A number
				' shorter than two characters makes Substring throw, which the Catch below
				' handles.
				If My.Settings.UseFileCodeAsClassCodeNew = 1 Then
					If Not InvoiceRow.IsNull("InvoiceNumber") Then
						'When option "Use File Code as Class Code" is selected,
						'the first 2 letters of the invoice number are the class code in QB
						sClassCode = InvoiceRow("InvoiceNumber").ToString().Substring(0, 2)
						If sClassCode <> "" Then
							''Check, if class code is available or else add the class code in QB
							If IsClassFound(sClassCode) = False Then
								'Add the class code in QB
								AddClass(sClassCode)
							End If
						End If
					End If
				ElseIf My.Settings.UseFileCodeAsClassCodeNew = 2 Then
					If Not InvoiceRow.IsNull("InvoiceNumber") Then
						' Mode 2 takes NoOfClassCode leading characters, for example 3 with
						' "ABC123" gives "ABC". The list ID comes from UpdateClassCodeMapping, and
						' a blank ID stops the export.
						sClassCode = InvoiceRow("InvoiceNumber").ToString().Substring(0, My.Settings.NoOfClassCode)
						sClassListID = UpdateClassCodeMapping(InvoiceRow)
						If sClassListID IsNot Nothing AndAlso sClassListID.Trim() <> "" Then
							AddQBClassListToFileTrac(sClassCode, sClassListID)
							UpdateQBClassListID(sClassCode, sClassListID)
						Else
							Return False
						End If
					End If
				ElseIf My.Settings.UseFileCodeAsClassCodeNew = 3 Then

				End If
			Catch ex As Exception
				' Class errors stop the export only in mode 2.
				MessageBox.Show("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "AddInvoice")
				' In modes 1 and 3 the message box is shown and the export continues without a
				' class.
				If My.Settings.UseFileCodeAsClassCodeNew = 2 Then
					RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "AddInvoice")
					Return False
				End If
			End Try

			' This first pass checks every line and makes sure its service item exists before any
			' request is built. A blank name or a failed item add returns before anything is sent.
			For i = 0 To InvoiceDetails.Count - 1
				InvoiceDetailRow = InvoiceDetails.Item(i).Row
				Dim strServiceColumn As String = String.Empty

				' When UseServiceName is off, ServiceItemLabel is preferred and ServiceName is the
				' fallback for rows where the label is null.
				If My.Settings.UseServiceName = False Then
					' This column choice is repeated in the second loop; both places must pick the same
					' column.
					If InvoiceDetailRow("ServiceItemLabel") Is Nothing OrElse InvoiceDetailRow.IsNull("ServiceItemLabel") Then
						strServiceColumn = "ServiceName"
					Else
						strServiceColumn = "ServiceItemLabel"
					End If
				Else
					strServiceColumn = "ServiceName"
				End If

				If InvoiceDetailRow.IsNull(strServiceColumn) OrElse InvoiceDetailRow(strServiceColumn).ToString().Trim() = "" Then
					RaiseEvent Errors("Blank Line (Service Item) Name found..." & General.NewLineWithTab() & ", Cannot proceed for this invoice.", "AddInvoice")
					Return False
				End If

				'Check ItemService found in QB
				sServiceName = CStr(InvoiceDetailRow(strServiceColumn))
				' The same colon removal is done in the second loop, so the name checked here
				' matches the name put on the line.
				sServiceName = sServiceName.Replace(":", String.Empty)
				If Not IsServiceItemFound(sServiceName) Then
					If Not AddServiceItem(sServiceName, InvoiceDetailRow("invLineDescription").ToString()) Then
						Return False
					End If
				End If
			Next

			'Get the Invoice Number
			If Not InvoiceRow.IsNull("ClaimFileID") Then
				' ClaimFileID is the first PO number candidate. A 30-character value gives
				' Substring(5, 25), which keeps its last 25 characters.
				QBPONumber = CStr(InvoiceRow("ClaimFileID"))
				' Make rightmost 25 if > than allowed 
				If QBPONumber.Length > 25 Then
					QBPONumber = QBPONumber.Substring(QBPONumber.Length - 25, 25)
				End If
			End If


			' -- Get orig. company name
			Dim origCompanyName As String = String.Empty
			Dim sShipViaListID As String = String.Empty
			' If AddShipVia fails, sShipViaListID stays empty and no ShipMethodRef is set.
			If Not InvoiceRow.IsNull("companyName") Then
				origCompanyName = InvoiceRow("companyName").ToString().Trim
				If IsShipViaExist(origCompanyName) Then
					sShipViaListID = msShipViaListID
				Else
					If AddShipVia(origCompanyName) Then
						sShipViaListID = msShipViaListID
					End If
				End If
			End If
			' QBInvoiceNumber, not InvoiceNumber, becomes the QuickBooks RefNumber.
			sInvoiceNo = CType(InvoiceRow("QBInvoiceNumber"), String)
			' MsgRq is shared, so earlier requests are cleared and this set holds only the
			' InvoiceAdd.
			MsgRq.ClearRequests()
			MsgRq.Attributes.OnError = ENRqOnError.roeStop
			InvAddRq = MsgRq.AppendInvoiceAddRq()
			'Set the Customer list ID or Jo list ID if UseCustomerJob is set to true...
			If My.Settings.UseCustomerJob AndAlso Not String.IsNullOrEmpty(sJobListID) Then
				InvAddRq.CustomerRef.ListID.SetValue(sJobListID.Trim())
			Else
				InvAddRq.CustomerRef.ListID.SetValue(QBCustomerID.Trim())
			End If
			InvAddRq.RefNumber.SetValue(sInvoiceNo)
			InvAddRq.TxnDate.SetValue(CType(InvoiceRow("InvoiceDate"), Date))
			' PONumber is overwritten below when companyFileID is present.
			InvAddRq.PONumber.SetValue(QBPONumber)

			Try
				' Any conversion failure on taxAuto leaves bPropertyTaxable False, so every line
				' is treated as non-taxable.
				If InvoiceRow("taxAuto") IsNot Nothing Then
					If InvoiceRow.IsNull("taxAuto") OrElse CInt(InvoiceRow("taxAuto")) = 0 Then
						bPropertyTaxable = False
					Else
						bPropertyTaxable = True
					End If
				End If
			Catch ex As Exception
			End Try
			InvAddRq.Memo.SetValue(GetMemoValue(InvoiceRow))
			If Not String.IsNullOrEmpty(sShipViaListID) Then
				InvAddRq.ShipMethodRef.ListID.SetValue(sShipViaListID)
			End If
			Dim sInsuredName As String = String.Empty
			If Not InvoiceRow.IsNull("insuredName") Then
				sInsuredName = InvoiceRow("insuredName").ToString().Trim()
				' Keep the leftmost characters if > than allowed
				If sInsuredName.Length > 13 Then
					' For example, a 20-character insured name keeps its first 13 characters in
					' FOB.
					sInsuredName = sInsuredName.Substring(0, 13)
				End If
				InvAddRq.FOB.SetValue(sInsuredName)
			End If

			Dim sCompanyFileID As String = String.Empty
			If Not InvoiceRow.IsNull("companyFileID") Then
				sCompanyFileID = InvoiceRow("companyFileID").ToString().Trim()
				' Keep the leftmost characters if > than allowed
				If sCompanyFileID.Length > 25 Then
					sCompanyFileID = sCompanyFileID.Substring(0, 25)
				End If
				' When companyFileID is present it replaces the ClaimFileID value set earlier, so
				' only one of the two reaches QuickBooks.
				InvAddRq.PONumber.SetValue(sCompanyFileID)
			End If

			Dim sLossDate As String = String.Empty
			' The Other field is sent only for qbXML major version 6 or higher. lossDate is turned
			' into text with ToString, then cut to 29 characters.
			If QBXMLMajorVersion >= 6 Then
				If Not InvoiceRow.IsNull("lossDate") Then
					sLossDate = InvoiceRow("lossDate").ToString()
					' Keep the leftmost characters if > than allowed
					If sLossDate.Length > 29 Then
						sLossDate = sLossDate.Substring(0, 29)
					End If
					InvAddRq.Other.SetValue(sLossDate)
				End If
			End If

			' Mode 1 refers to the class by full name and mode 2 by list ID. Mode 3 sets no class.
			Select Case My.Settings.UseFileCodeAsClassCodeNew
				Case 1
					If sClassCode.Trim() <> "" Then
						InvAddRq.ClassRef.FullName.SetValue(sClassCode)
					End If
				Case 2
					If sClassListID.Trim() <> "" Then
						InvAddRq.ClassRef.ListID.SetValue(sClassListID)
					End If
				Case 3

			End Select


			If IsRepAvailable = True Then
				' msRepListID was left by IsSalesRepFound in the rep check above.
				InvAddRq.SalesRepRef.ListID.SetValue(msRepListID)
			End If


			'================ Add Line(s)
			For i = 0 To InvoiceDetails.Count - 1
				InvoiceDetailRow = InvoiceDetails.Item(i).Row
				' Each Append adds a line to the same request, in DataView order.
				InvoiceLineAdd = InvAddRq.ORInvoiceLineAddList.Append.InvoiceLineAdd

				Dim sQBItemServiceName As String = String.Empty

				If My.Settings.UseServiceName = False Then
					If InvoiceDetailRow("ServiceItemLabel") Is Nothing OrElse InvoiceDetailRow.IsNull("ServiceItemLabel") Then
						sQBItemServiceName = InvoiceDetailRow("ServiceName").ToString().Replace(":", String.Empty)
					Else
						sQBItemServiceName = InvoiceDetailRow("ServiceItemLabel").ToString().Replace(":", String.Empty)
					End If
				Else
					sQBItemServiceName = InvoiceDetailRow("ServiceName").ToString().Replace(":", String.Empty)
				End If

				' For example, a 40-character item name is trimmed and then cut to its first 31
				' characters.
				If sQBItemServiceName.Trim().Length > 31 Then
					sQBItemServiceName = sQBItemServiceName.Trim().Substring(0, 31)
				Else
					sQBItemServiceName = sQBItemServiceName.Trim()
				End If
				InvoiceLineAdd.ItemRef.FullName.SetValue(sQBItemServiceName)
				If Not InvoiceDetailRow.IsNull("invLineDescription") Then
					InvoiceLineAdd.Desc.SetValue(CType(InvoiceDetailRow("invLineDescription"), String))
				End If
				' Val reads the leading number of the text and gives 0 for non-numeric text. The
				' quantity is rounded to 2 decimals and the rate to 3, so 12.3456 becomes 12.346.
				InvoiceLineAdd.Quantity.SetValue(System.Math.Round(Val(InvoiceDetailRow("invLineQty")), 2))
				InvoiceLineAdd.ORRatePriceLevel.Rate.SetValue(System.Math.Round(Val(InvoiceDetailRow("invLineAmount")), 3))

				' A missing or null svcTaxable, or a value of 0, marks the line non-taxable.
				If InvoiceDetailRow("svcTaxable") IsNot Nothing Then
					If InvoiceDetailRow.IsNull("svcTaxable") OrElse CInt(InvoiceDetailRow("svcTaxable")) = 0 Then
						bIsServiceTaxable = False
					Else
						bIsServiceTaxable = True
					End If
				Else
					bIsServiceTaxable = False
				End If

				Try
					' The taxable code msTaxID is used only when both the invoice and the line are
					' taxable. Otherwise msNonTaxID is used when it is set, and with neither set
					' the line gets no tax code. Errors here are ignored.
					If Not String.IsNullOrEmpty(msTaxID) Then
						If bPropertyTaxable = True AndAlso bIsServiceTaxable = True Then
							InvoiceLineAdd.SalesTaxCodeRef.ListID.SetValue(msTaxID)
						ElseIf Not String.IsNullOrEmpty(msNonTaxID) Then
							InvoiceLineAdd.SalesTaxCodeRef.ListID.SetValue(msNonTaxID)
						End If
					ElseIf Not String.IsNullOrEmpty(msNonTaxID) Then
						InvoiceLineAdd.SalesTaxCodeRef.ListID.SetValue(msNonTaxID)
					End If
				Catch ex As Exception
				End Try
			Next

			responseMsgSet = sessMgr.DoRequests(MsgRq)
			' Only one request was appended, so the last response is the InvoiceAdd's.
			Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
			If Response.StatusCode = ENQBStatusCode.qbsOK Then
				InvoiceRet = CType(Response.Detail, IInvoiceRet)
				If Not InvoiceRet Is Nothing Then
					' The TxnID is kept in msInvTxnID and passed with the invoice to
					' AddInvDetToExportedInvoiceList.
					msInvTxnID = InvoiceRet.TxnID.GetValue()
					sLogMessage = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sInvoiceNo & ") saved successfully - QB Txn ID: " & msInvTxnID
				Else
					sLogMessage = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sInvoiceNo & ") saved successfully."
				End If
				IsAddInvoice = True
				AddInvDetToExportedInvoiceList(CInt(InvoiceRow("InvoiceID")), CStr(InvoiceRow("InvoiceNumber")), sInvoiceNo, msInvTxnID)
				RaiseEvent WriteLog(sLogMessage)
			Else
				If Response.StatusCode = 3140 Then
					' Status 3140 with one of the two exact tax messages also shows the
					' tax-preference prompt. Every non-OK path raises Errors with the QuickBooks
					' status message.
					If String.Equals(Response.StatusMessage.Trim().ToUpper(), sErrorMessageVariant1.Trim().ToUpper()) OrElse String.Equals(Response.StatusMessage.Trim().ToUpper(), sErrorMessageVariant2.Trim().ToUpper()) Then
						MessageBox.Show("QB utility is unable to export taxable invoices to QB, since tax settings are off for this QB company file." & vbCrLf & "Please turn it on in order to export taxable invoices in QB." & vbCrLf & "(To turn it on Goto QB -> Edit -> Preferences… -> Sales Tax -> Company Preferences menu option).", "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
						IsAddInvoice = False
						RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
					Else
						IsAddInvoice = False
						RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
					End If
				Else
					IsAddInvoice = False
					RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
				End If
			End If
		Catch ex As Exception
			' Any exception, including one thrown by DoRequests, ends the export as False.
			IsAddInvoice = False
			RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "AddInvoice")
		End Try

		Return IsAddInvoice

	End Function

#End Region

#End Region

End Class
