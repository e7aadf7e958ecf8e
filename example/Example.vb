Imports GSale

Module Example
    Sub Main()
        ' ECSSCurrent and ECSSAjust are separate flag bits, and combining them with Or keeps both;
        ' the tests show this pair gives the integer 33.
        Dim state As ECashStateStatus = ECashStateStatus.ECSSCurrent Or ECashStateStatus.ECSSAjust
        ' Each flag is checked by masking with And and comparing with zero, so stop prints False
        ' here because ECSSStop was not set.
        Console.WriteLine($"Cash state {CInt(state)}: current={(state And ECashStateStatus.ECSSCurrent) <> 0}, stop={(state And ECashStateStatus.ECSSStop) <> 0}, adjust={(state And ECashStateStatus.ECSSAjust) <> 0}")
        Dim options As CancelTransactionOptionsEnum = CancelTransactionOptionsEnum.CancelPayments Or CancelTransactionOptionsEnum.SubtractPrinted
        ' CType between the two enums keeps the integer unchanged and does not map by name, so
        ' CancelPayments is shown under its CancelSOperationOptionsEnum name.
        Console.WriteLine($"Cancel options {CInt(options)} handed on as {CType(options, CancelSOperationOptionsEnum)}")
        Console.WriteLine($"Operation {EOperation.EOVoucher} is stored as {CInt(EOperation.EOVoucher)}")
        Console.WriteLine($"Criterion identifier: {cVoucherId}")
    End Sub
End Module
