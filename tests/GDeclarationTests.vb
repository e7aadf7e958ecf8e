Imports System.Reflection
Imports GSale
Imports Xunit

''' <summary>
''' These tests pin the numbers, names and bit layouts of the GSale enums and constants, so a stored
''' or handed-on code cannot shift without a test failing.
''' </summary>
Public Class GDeclarationTests

    <Fact>
    Public Sub OperationCodesStayAsStoredAndSkipOneAndFive()
        ' The values come back in ascending order, and the expected array has no 1 or 5, so adding
        ' members with those codes or renumbering any member fails.
        Assert.Equal({0, 2, 3, 4, 6, 7, 8, 9, 10, 11, 12, 13}, CType([Enum].GetValuesAsUnderlyingType(GetType(EOperation)), Integer()))
        Assert.Equal(2, CInt(EOperation.EOPayment))
        Assert.Equal(6, CInt(EOperation.EOTransaction))
    End Sub

    <Fact>
    Public Sub UnassignedAddNewUpdateModeIsNeitherMode()
        ' The variable is never assigned, so it keeps the default 0, which neither mode uses
        ' because numbering starts at 1.
        Dim mode As EAddNewUpdateSOperation
        Assert.Equal(1, CInt(EAddNewUpdateSOperation.EAddNewMode))
        Assert.Equal(2, CInt(EAddNewUpdateSOperation.EUpdateMode))
        Assert.NotEqual(EAddNewUpdateSOperation.EAddNewMode, mode)
        Assert.NotEqual(EAddNewUpdateSOperation.EUpdateMode, mode)
    End Sub

    <Fact>
    Public Sub ImplicitNumberingsCountFromZeroInOrder()
        ' Adding, reordering or giving an explicit value to any member of these enums breaks the
        ' match between position and value.
        AssertNumberedFromZero(GetType(EGSLDomain), "EGSLGSale", "EGSLGMSale", "EGSLGSOperation", "EGSLGMFileSale", "EGSLGMCopySale", "EGSLGMSaleCancel", "GSCashState")
        AssertNumberedFromZero(GetType(FindFirstSOperationFromTransactionModeEnum), "All", "SaleOnly", "SaleCancel")
        AssertNumberedFromZero(GetType(CancelSOperationModeEnum), "ECancelNotPrinted", "ECancelPrintedOnly", "ECancelOpe")
        AssertNumberedFromZero(GetType(AutoLogonModeEnum), "Sale", "Consulting", "Adjustment")
    End Sub

    Private Shared Sub AssertNumberedFromZero(enumType As Type, ParamArray names As String())
        ' GetNames orders names by value, so this check confirms declaration order only together
        ' with the 0, 1, 2… check below.
        Assert.Equal(names, [Enum].GetNames(enumType))
        Assert.Equal(Enumerable.Range(0, names.Length), CType([Enum].GetValuesAsUnderlyingType(enumType), Integer()))
    End Sub

    <Fact>
    Public Sub CashStateBitsCombineAndTest()
        Dim state As ECashStateStatus
        ' An unassigned variable holds 0, so ECSSNone must be 0.
        Assert.Equal(ECashStateStatus.ECSSNone, state)
        state = ECashStateStatus.ECSSCurrent Or ECashStateStatus.ECSSAjust
        Assert.Equal(33, CInt(state))
        Assert.Equal(ECashStateStatus.ECSSAjust, state And ECashStateStatus.ECSSAjust)
        Assert.Equal(ECashStateStatus.ECSSNone, state And ECashStateStatus.ECSSStop)
        ' No member has the value 16.
        Assert.False([Enum].IsDefined(GetType(ECashStateStatus), 16))
    End Sub

    <Fact>
    Public Sub CancelTransactionOptionsKeepTheirBitsWhenHandedOn()
        Dim options As CancelTransactionOptionsEnum = CancelTransactionOptionsEnum.SubtractPrinted Or CancelTransactionOptionsEnum.CancelWithRecycling
        Dim handedOn As CancelSOperationOptionsEnum = CType(options, CancelSOperationOptionsEnum)
        Assert.Equal(CInt(options), CInt(handedOn))
        ' A comma-joined name list means CancelSOperationOptionsEnum is a flags enum whose bits
        ' for these two members match the source enum.
        Assert.Equal("SubtractPrinted, CancelWithRecycling", handedOn.ToString())
        ' CancelPayments is the one bit that lands on a member with a different name.
        Assert.Equal(CancelSOperationOptionsEnum.CancelLinkTicketWithMainTicket, CType(CancelTransactionOptionsEnum.CancelPayments, CancelSOperationOptionsEnum))
        For Each bit As CancelTransactionOptionsEnum In [Enum].GetValues(GetType(CancelTransactionOptionsEnum))
            If bit <> CancelTransactionOptionsEnum.CancelPayments Then
                Assert.Equal(bit.ToString(), CType(bit, CancelSOperationOptionsEnum).ToString())
            End If
        Next
    End Sub

    <Fact>
    Public Sub CriteriaIdentifiersAreTheirNamesWithoutPrefixAndSuffix()
        Assert.Equal("TransactionNumber", cTransactionNumberId)
        For Each field As FieldInfo In GetType(GDeclaration).GetFields().Where(Function(f) f.IsLiteral AndAlso f.FieldType Is GetType(String))
            ' The slice drops one leading and two trailing characters: "cTransactionNumberId" (20
            ' characters) becomes Substring(1, 17), which is "TransactionNumber".
            Assert.Equal(field.Name.Substring(1, field.Name.Length - 3), CStr(field.GetRawConstantValue()))
        Next
    End Sub

End Class
