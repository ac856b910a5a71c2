' Stand-in for the QuickBooks QBFC7 COM library (QBFC7Lib): the interfaces and enums VELDERIO uses.
' Every interface is served at run time by one generic object (QBNode, in QBSessionManager.vb).

#Region " Enums "
Public Enum ENRqOnError : roeStop = 0 : roeContinue = 1 : roeRollback = 2 : End Enum
Public Enum ENMatchCriterion : mcStartsWith = 0 : mcContains = 1 : mcEndsWith = 2 : End Enum
Public Enum ENQBStatusCode : qbsOK = 0 : qbsNotFound = 1 : End Enum
''' <summary>
''' QBFC's ENConnectionType has more members than these two, such as ctRemoteQBD and
''' ctLocalQBDLaunchUI; only local desktop and QuickBooks Online Edition can be named here.
''' </summary>
Public Enum ENConnectionType : ctLocalQBD : ctRemoteQBOE : End Enum
''' <summary>
''' QBFC's ENOpenMode also has omSingleUser and omMultiUser; this stub keeps only omDontCare, so no
''' other open mode can be asked for.
''' </summary>
Public Enum ENOpenMode : omDontCare : End Enum
''' <summary>
''' QBFC's ENTxnDelType covers many more transaction kinds, such as credit memos and deposits; a
''' delete request here can name only these five.
''' </summary>
Public Enum ENTxnDelType : tdtBill : tdtBillPaymentCheck : tdtCheck : tdtInvoice : tdtReceivePayment : End Enum
''' <summary>
''' QBFC's ENAccountType also has types such as atAccountsReceivable, atAccountsPayable and
''' atEquity; an account type filter here can list only these five.
''' </summary>
Public Enum ENAccountType : atBank : atCostOfGoodsSold : atExpense : atIncome : atOtherIncome : End Enum
Public Enum ENORItemRet : ortServiceRet : ortNonInventoryRet : ortOtherChargeRet : ortInventoryRet : ortInventoryAssemblyRet : ortFixedAssetRet : ortSubtotalRet : ortDiscountRet : ortPaymentRet : ortSalesTaxRet : ortSalesTaxGroupRet : ortGroupRet : End Enum
''' <summary>
''' QBFC's ENObjectType has a member for every kind of returned object; only these seven exist here,
''' so Detail.Type can report no other kind.
''' </summary>
Public Enum ENObjectType : otAccountRet : otAccountRetList : otClassRet : otCustomerRet : otItemServiceRet : otItemServiceRetList : otVendorRet : End Enum
''' <summary>
''' QBFC's ENResponseType has a member for every response kind; here only the account and service
''' item query responses can be told apart.
''' </summary>
Public Enum ENResponseType : rtAccountQueryRs : rtItemServiceQueryRs : End Enum
Public Enum ENListObjType : lotAccount : lotVendor : End Enum
#End Region

#Region " Message sets and responses "
Public Interface IMsgSetRequest
    ReadOnly Property Attributes As IAttributes
    Sub ClearRequests()
    Function AppendAccountQueryRq() As IAccountQuery
    Function AppendBillAddRq() As IBillAdd
    Function AppendBillPaymentCheckAddRq() As IBillPaymentCheckAdd
    Function AppendCheckAddRq() As ICheckAdd
    Function AppendClassAddRq() As IClassAdd
    Function AppendClassQueryRq() As IClassQuery
    Function AppendCustomerAddRq() As ICustomerAdd
    Function AppendCustomerQueryRq() As ICustomerQuery
    Function AppendInvoiceAddRq() As IInvoiceAdd
    Function AppendInvoiceModRq() As IInvoiceMod
    Function AppendInvoiceQueryRq() As IInvoiceQuery
    Function AppendItemQueryRq() As IItemQuery
    Function AppendItemServiceAddRq() As IItemServiceAdd
    Function AppendItemServiceQueryRq() As IItemServiceQuery
    Function AppendPaymentMethodQueryRq() As IPaymentMethodQuery
    Function AppendReceivePaymentAddRq() As IReceivePaymentAdd
    Function AppendReceivePaymentModRq() As IReceivePaymentMod
    Function AppendReceivePaymentQueryRq() As IReceivePaymentQuery
    Function AppendSalesRepQueryRq() As ISalesRepQuery
    Function AppendSalesTaxCodeQueryRq() As ISalesTaxCodeQuery
    Function AppendShipMethodAddRq() As IShipMethodAdd
    Function AppendShipMethodQueryRq() As IShipMethodQuery
    Function AppendTxnDelRq() As ITxnDel
    Function AppendVendorAddRq() As IVendorAdd
    Function AppendVendorQueryRq() As IVendorQuery
End Interface
Public Interface IAttributes : Property OnError As ENRqOnError : End Interface
Public Interface IMsgSetResponse : ReadOnly Property ResponseList As IResponseList : End Interface
Public Interface IResponseList
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IResponse
End Interface
Public Interface IResponse
    ReadOnly Property StatusCode As Integer
    ReadOnly Property StatusMessage As String
    ReadOnly Property StatusSeverity As String
    ReadOnly Property Detail As IQBBase
    ReadOnly Property Type As IQBENResponseTypeType
End Interface
Public Interface IQBBase : ReadOnly Property Type As IQBENObjectTypeType : End Interface
#End Region

#Region " Value holders "
Public Interface IQBStringType : Sub SetValue(val As String) : Function GetValue() As String : Sub SetEmpty() : End Interface
Public Interface IQBIDType : Sub SetValue(val As String) : Function GetValue() As String : Sub SetEmpty() : End Interface
Public Interface IQBDateType : Sub SetValue(val As Date) : Function GetValue() As Date : End Interface
Public Interface IQBAmountType : Sub SetValue(val As Double) : Function GetValue() As Double : End Interface
''' <summary>
''' QBFC's quantity and price holders can also be read back with GetValue; in this stub they can
''' only be set.
''' </summary>
Public Interface IQBQuanType : Sub SetValue(val As Double) : End Interface
Public Interface IQBPriceType : Sub SetValue(val As Double) : End Interface
Public Interface IQBBoolType : Sub SetValue(val As Boolean) : Function GetValue() As Boolean : End Interface
Public Interface IQBENMatchCriterionType : Sub SetValue(val As ENMatchCriterion) : End Interface
Public Interface IQBENTxnDelTypeType : Sub SetValue(val As ENTxnDelType) : End Interface
Public Interface IQBENObjectTypeType : Function GetValue() As ENObjectType : End Interface
Public Interface IQBENResponseTypeType : Function GetValue() As ENResponseType : End Interface
''' <summary>
''' Empty in this stub, unlike QBFC, where this holder has GetValue returning an ENAccountType, so
''' IAccountRet.AccountType here gives nothing that can be read.
''' </summary>
Public Interface IQBENAccountTypeType : End Interface
#End Region

#Region " Shared parts, filters and lists "
Public Interface IQBBaseRef
    ReadOnly Property ListID As IQBIDType
    ReadOnly Property FullName As IQBStringType
End Interface
Public Interface IAddress
    ReadOnly Property Addr1 As IQBStringType
    ReadOnly Property Addr2 As IQBStringType
    ReadOnly Property City As IQBStringType
    ReadOnly Property State As IQBStringType
    ReadOnly Property PostalCode As IQBStringType
End Interface
Public Interface IBSTRList : Sub Add(val As String) : End Interface
Public Interface IENAccountTypeList : Sub Add(val As ENAccountType) : End Interface
Public Interface INameFilter
    ReadOnly Property Name As IQBStringType
    ReadOnly Property MatchCriterion As IQBENMatchCriterionType
End Interface
Public Interface INameRangeFilter
    ReadOnly Property FromName As IQBStringType
    ReadOnly Property ToName As IQBStringType
End Interface
Public Interface IORNameFilter
    ReadOnly Property NameFilter As INameFilter
    ReadOnly Property NameRangeFilter As INameRangeFilter
End Interface
Public Interface IListFilter : ReadOnly Property ORNameFilter As IORNameFilter : End Interface
Public Interface IORListQuery
    ReadOnly Property ListIDList As IBSTRList
    ReadOnly Property ListFilter As IListFilter
End Interface
Public Interface IORCustomerListQuery
    ReadOnly Property ListIDList As IBSTRList
    ReadOnly Property CustomerListFilter As IListFilter
End Interface
Public Interface IORVendorListQuery
    ReadOnly Property ListIDList As IBSTRList
    ReadOnly Property VendorListFilter As IListFilter
End Interface
Public Interface IORPaymentMethodListQuery : ReadOnly Property PaymentMethodListFilter As IListFilter : End Interface
Public Interface IAccountListFilter : ReadOnly Property AccountTypeList As IENAccountTypeList : End Interface
Public Interface IORAccountListQuery : ReadOnly Property AccountListFilter As IAccountListFilter : End Interface
Public Interface IORTxnQuery : ReadOnly Property TxnIDList As IBSTRList : End Interface
Public Interface IRefNumberFilter
    ReadOnly Property MatchCriterion As IQBENMatchCriterionType
    ReadOnly Property RefNumber As IQBStringType
End Interface
Public Interface IORRefNumberFilter : ReadOnly Property RefNumberFilter As IRefNumberFilter : End Interface
Public Interface IInvoiceFilter : ReadOnly Property ORRefNumberFilter As IORRefNumberFilter : End Interface
Public Interface IORInvoiceQuery
    ReadOnly Property TxnIDList As IBSTRList
    ReadOnly Property InvoiceFilter As IInvoiceFilter
End Interface
Public Interface IORInvoiceLineAddList : Function Append() As IORInvoiceLineAdd : End Interface
Public Interface IORInvoiceLineAdd : ReadOnly Property InvoiceLineAdd As IInvoiceLineAdd : End Interface
Public Interface IORInvoiceLineModList : Function Append() As IORInvoiceLineMod : End Interface
Public Interface IORInvoiceLineMod : ReadOnly Property InvoiceLineMod As IInvoiceLineMod : End Interface
Public Interface IORRatePriceLevel : ReadOnly Property Rate As IQBPriceType : End Interface
Public Interface IExpenseLineAddList : Function Append() As IExpenseLineAdd : End Interface
Public Interface IAppliedToTxnAddList : Function Append() As IAppliedToTxnAdd : End Interface
Public Interface IAppliedToTxnModList : Function Append() As IAppliedToTxnMod : End Interface
Public Interface IORApplyPayment : ReadOnly Property AppliedToTxnAddList As IAppliedToTxnAddList : End Interface
Public Interface IORCheckPrint : ReadOnly Property RefNumber As IQBStringType : End Interface
Public Interface IORSalesPurchase : ReadOnly Property SalesOrPurchase As ISalesOrPurchase : End Interface
Public Interface ISalesOrPurchase
    ReadOnly Property Desc As IQBStringType
    ReadOnly Property AccountRef As IQBBaseRef
End Interface
#End Region

#Region " Requests "
Public Interface IInvoiceAdd
    ReadOnly Property CustomerRef As IQBBaseRef
    ReadOnly Property RefNumber As IQBStringType
    ReadOnly Property TxnDate As IQBDateType
    ReadOnly Property PONumber As IQBStringType
    ReadOnly Property Memo As IQBStringType
    ReadOnly Property ClassRef As IQBBaseRef
    ReadOnly Property SalesRepRef As IQBBaseRef
    ReadOnly Property FOB As IQBStringType
    ReadOnly Property TermsRef As IQBBaseRef
    ReadOnly Property Other As IQBStringType
    ReadOnly Property ItemSalesTaxRef As IQBBaseRef
    ReadOnly Property ShipMethodRef As IQBBaseRef
    ReadOnly Property ORInvoiceLineAddList As IORInvoiceLineAddList
End Interface
Public Interface IInvoiceLineAdd
    ReadOnly Property ItemRef As IQBBaseRef
    ReadOnly Property Desc As IQBStringType
    ReadOnly Property Quantity As IQBQuanType
    ReadOnly Property Amount As IQBAmountType
    ReadOnly Property ORRatePriceLevel As IORRatePriceLevel
    ReadOnly Property SalesTaxCodeRef As IQBBaseRef
    ReadOnly Property ServiceDate As IQBDateType
    ReadOnly Property Other1 As IQBStringType
End Interface
Public Interface IInvoiceMod
    ReadOnly Property TxnID As IQBIDType
    ReadOnly Property EditSequence As IQBStringType
    ReadOnly Property CustomerRef As IQBBaseRef
    ReadOnly Property RefNumber As IQBStringType
    ReadOnly Property TxnDate As IQBDateType
    ReadOnly Property PONumber As IQBStringType
    ReadOnly Property Memo As IQBStringType
    ReadOnly Property ClassRef As IQBBaseRef
    ReadOnly Property SalesRepRef As IQBBaseRef
    ReadOnly Property FOB As IQBStringType
    ReadOnly Property TermsRef As IQBBaseRef
    ReadOnly Property Other As IQBStringType
    ReadOnly Property ItemSalesTaxRef As IQBBaseRef
    ReadOnly Property ShipMethodRef As IQBBaseRef
    ReadOnly Property ORInvoiceLineModList As IORInvoiceLineModList
End Interface
Public Interface IInvoiceLineMod
    ReadOnly Property TxnLineID As IQBIDType
    ReadOnly Property ItemRef As IQBBaseRef
    ReadOnly Property Desc As IQBStringType
    ReadOnly Property Quantity As IQBQuanType
    ReadOnly Property Amount As IQBAmountType
    ReadOnly Property ORRatePriceLevel As IORRatePriceLevel
    ReadOnly Property SalesTaxCodeRef As IQBBaseRef
    ReadOnly Property ServiceDate As IQBDateType
    ReadOnly Property Other1 As IQBStringType
End Interface
Public Interface IInvoiceQuery : ReadOnly Property ORInvoiceQuery As IORInvoiceQuery : End Interface
Public Interface ITxnDel
    ReadOnly Property TxnDelType As IQBENTxnDelTypeType
    ReadOnly Property TxnID As IQBIDType
End Interface
Public Interface IReceivePaymentAdd
    ReadOnly Property CustomerRef As IQBBaseRef
    ReadOnly Property TxnDate As IQBDateType
    ReadOnly Property RefNumber As IQBStringType
    ReadOnly Property PaymentMethodRef As IQBBaseRef
    ReadOnly Property TotalAmount As IQBAmountType
    ReadOnly Property ORApplyPayment As IORApplyPayment
End Interface
Public Interface IReceivePaymentMod
    ReadOnly Property TxnID As IQBIDType
    ReadOnly Property EditSequence As IQBStringType
    ReadOnly Property CustomerRef As IQBBaseRef
    ReadOnly Property TxnDate As IQBDateType
    ReadOnly Property RefNumber As IQBStringType
    ReadOnly Property PaymentMethodRef As IQBBaseRef
    ReadOnly Property TotalAmount As IQBAmountType
    ReadOnly Property AppliedToTxnModList As IAppliedToTxnModList
End Interface
Public Interface IAppliedToTxnAdd
    ReadOnly Property TxnID As IQBIDType
    ReadOnly Property PaymentAmount As IQBAmountType
End Interface
Public Interface IAppliedToTxnMod
    ReadOnly Property TxnID As IQBIDType
    ReadOnly Property PaymentAmount As IQBAmountType
End Interface
Public Interface IReceivePaymentQuery : ReadOnly Property ORTxnQuery As IORTxnQuery : End Interface
Public Interface ICustomerQuery : ReadOnly Property ORCustomerListQuery As IORCustomerListQuery : End Interface
Public Interface ICustomerAdd
    ReadOnly Property Name As IQBStringType
    ReadOnly Property CompanyName As IQBStringType
    ReadOnly Property ParentRef As IQBBaseRef
    ReadOnly Property BillAddress As IAddress
    ReadOnly Property ShipAddress As IAddress
End Interface
Public Interface IClassQuery : ReadOnly Property ORListQuery As IORListQuery : End Interface
Public Interface IClassAdd : ReadOnly Property Name As IQBStringType : End Interface
Public Interface IItemServiceQuery : ReadOnly Property ORListQuery As IORListQuery : End Interface
Public Interface IItemServiceAdd
    ReadOnly Property Name As IQBStringType
    ReadOnly Property IsActive As IQBBoolType
    ReadOnly Property ORSalesPurchase As IORSalesPurchase
End Interface
Public Interface IItemQuery : ReadOnly Property ORListQuery As IORListQuery : End Interface
Public Interface IAccountQuery : ReadOnly Property ORAccountListQuery As IORAccountListQuery : End Interface
Public Interface ISalesRepQuery : ReadOnly Property ORListQuery As IORListQuery : End Interface
Public Interface IVendorQuery : ReadOnly Property ORVendorListQuery As IORVendorListQuery : End Interface
Public Interface IVendorAdd : ReadOnly Property Name As IQBStringType : End Interface
Public Interface ICheckAdd
    ReadOnly Property AccountRef As IQBBaseRef
    ReadOnly Property PayeeEntityRef As IQBBaseRef
    ReadOnly Property RefNumber As IQBStringType
    ReadOnly Property TxnDate As IQBDateType
    ReadOnly Property ExpenseLineAddList As IExpenseLineAddList
End Interface
Public Interface IExpenseLineAdd
    ReadOnly Property AccountRef As IQBBaseRef
    ReadOnly Property Amount As IQBAmountType
    ReadOnly Property Memo As IQBStringType
End Interface
Public Interface IBillAdd
    ReadOnly Property VendorRef As IQBBaseRef
    ReadOnly Property TxnDate As IQBDateType
    ReadOnly Property RefNumber As IQBStringType
    ReadOnly Property Memo As IQBStringType
    ReadOnly Property ExpenseLineAddList As IExpenseLineAddList
End Interface
Public Interface IBillPaymentCheckAdd
    ReadOnly Property PayeeEntityRef As IQBBaseRef
    ReadOnly Property TxnDate As IQBDateType
    ReadOnly Property BankAccountRef As IQBBaseRef
    ReadOnly Property ORCheckPrint As IORCheckPrint
    ReadOnly Property AppliedToTxnAddList As IAppliedToTxnAddList
End Interface
Public Interface IShipMethodQuery : ReadOnly Property ORListQuery As IORListQuery : End Interface
Public Interface IShipMethodAdd
    ReadOnly Property Name As IQBStringType
    ReadOnly Property IsActive As IQBBoolType
End Interface
Public Interface IPaymentMethodQuery
    ReadOnly Property ORPaymentMethodListQuery As IORPaymentMethodListQuery
    ReadOnly Property ORListQuery As IORListQuery
End Interface
''' <summary>
''' QBFC's ISalesTaxCodeQuery has filter members; here it has none, so the request can only be
''' appended without filters.
''' </summary>
Public Interface ISalesTaxCodeQuery : End Interface
#End Region

#Region " Rets and RetLists "
Public Interface IInvoiceRet : Inherits IQBBase
    ReadOnly Property TxnID As IQBIDType
    ReadOnly Property RefNumber As IQBStringType
    ReadOnly Property EditSequence As IQBStringType
End Interface
Public Interface IInvoiceRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IInvoiceRet
End Interface
Public Interface IReceivePaymentRet : Inherits IQBBase
    ReadOnly Property TxnID As IQBIDType
    ReadOnly Property EditSequence As IQBStringType
    ReadOnly Property TxnDate As IQBDateType
    ReadOnly Property RefNumber As IQBStringType
    ReadOnly Property TotalAmount As IQBAmountType
End Interface
Public Interface IReceivePaymentRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IReceivePaymentRet
End Interface
Public Interface ICustomerRet : Inherits IQBBase
    ReadOnly Property ListID As IQBIDType
    ReadOnly Property Name As IQBStringType
    ReadOnly Property FullName As IQBStringType
    ReadOnly Property ParentRef As IQBBaseRef
End Interface
Public Interface ICustomerRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As ICustomerRet
End Interface
Public Interface IClassRet : Inherits IQBBase
    ReadOnly Property ListID As IQBIDType
    ReadOnly Property Name As IQBStringType
End Interface
Public Interface IClassRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IClassRet
End Interface
Public Interface IItemServiceRet : Inherits IQBBase
    ReadOnly Property ListID As IQBIDType
    ReadOnly Property Name As IQBStringType
    ReadOnly Property FullName As IQBStringType
End Interface
Public Interface IItemServiceRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IItemServiceRet
End Interface
Public Interface IORItemRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IORItemRet
End Interface
Public Interface IORItemRet
    ReadOnly Property ortype As ENORItemRet
    ReadOnly Property ItemServiceRet As IItemServiceRet
    ReadOnly Property ItemNonInventoryRet As IItemNonInventoryRet
    ReadOnly Property ItemOtherChargeRet As IItemOtherChargeRet
    ReadOnly Property ItemInventoryRet As IItemInventoryRet
    ReadOnly Property ItemInventoryAssemblyRet As IItemInventoryAssemblyRet
    ReadOnly Property ItemFixedAssetRet As IItemFixedAssetRet
    ReadOnly Property ItemSubtotalRet As IItemSubtotalRet
    ReadOnly Property ItemDiscountRet As IItemDiscountRet
    ReadOnly Property ItemPaymentRet As IItemPaymentRet
    ReadOnly Property ItemSalesTaxRet As IItemSalesTaxRet
    ReadOnly Property ItemSalesTaxGroupRet As IItemSalesTaxGroupRet
    ReadOnly Property ItemGroupRet As IItemGroupRet
End Interface
''' <summary>Name and ListID of an item of any kind; the named item Ret interfaces below add nothing.</summary>
Public Interface IItemRetBase : Inherits IQBBase
    ReadOnly Property Name As IQBStringType
    ReadOnly Property ListID As IQBIDType
End Interface
Public Interface IItemNonInventoryRet : Inherits IItemRetBase : End Interface
Public Interface IItemOtherChargeRet : Inherits IItemRetBase : End Interface
Public Interface IItemInventoryRet : Inherits IItemRetBase : End Interface
Public Interface IItemInventoryAssemblyRet : Inherits IItemRetBase : End Interface
Public Interface IItemFixedAssetRet : Inherits IItemRetBase : End Interface
Public Interface IItemSubtotalRet : Inherits IItemRetBase : End Interface
Public Interface IItemDiscountRet : Inherits IItemRetBase : End Interface
Public Interface IItemPaymentRet : Inherits IItemRetBase : End Interface
Public Interface IItemSalesTaxRet : Inherits IItemRetBase : End Interface
Public Interface IItemSalesTaxGroupRet : Inherits IItemRetBase : End Interface
Public Interface IItemGroupRet : Inherits IItemRetBase : End Interface
Public Interface IAccountRet : Inherits IQBBase
    ReadOnly Property ListID As IQBIDType
    ReadOnly Property Name As IQBStringType
    ReadOnly Property FullName As IQBStringType
    ReadOnly Property AccountType As IQBENAccountTypeType
End Interface
Public Interface IAccountRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IAccountRet
End Interface
Public Interface ISalesRepRet : Inherits IQBBase
    ReadOnly Property ListID As IQBIDType
    ReadOnly Property Initial As IQBStringType
End Interface
Public Interface ISalesRepRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As ISalesRepRet
End Interface
Public Interface IVendorRet : Inherits IQBBase
    ReadOnly Property ListID As IQBIDType
    ReadOnly Property Name As IQBStringType
End Interface
Public Interface IVendorRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IVendorRet
End Interface
Public Interface IShipMethodRet : Inherits IQBBase
    ReadOnly Property ListID As IQBIDType
    ReadOnly Property Name As IQBStringType
End Interface
Public Interface IShipMethodRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IShipMethodRet
End Interface
Public Interface IPaymentMethodRet : Inherits IQBBase
    ReadOnly Property ListID As IQBIDType
    ReadOnly Property Name As IQBStringType
End Interface
Public Interface IPaymentMethodRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IPaymentMethodRet
End Interface
Public Interface ISalesTaxCodeRet : Inherits IQBBase
    ReadOnly Property ListID As IQBIDType
    ReadOnly Property IsActive As IQBBoolType
    ReadOnly Property IsTaxable As IQBBoolType
End Interface
Public Interface ISalesTaxCodeRetList : Inherits IQBBase
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As ISalesTaxCodeRet
End Interface
Public Interface ICheckRet : Inherits IQBBase : ReadOnly Property TxnID As IQBIDType : End Interface
Public Interface IBillRet : Inherits IQBBase : ReadOnly Property TxnID As IQBIDType : End Interface
Public Interface IBillPaymentCheckRet : Inherits IQBBase : ReadOnly Property TxnID As IQBIDType : End Interface
#End Region
