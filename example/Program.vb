''' <summary>
''' Runs each public IPAddress check on the first argument in a fixed order and maps the outcome to
''' an exit code: 2 when no address is given, 1 when the library throws ApplicationException, and 0
''' otherwise.
''' </summary>
Module Program

    ' Usage: ADDRESS [MIN MAX]. Prints what the library says of ADDRESS, one line a call.
    Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then
            Console.WriteLine("Usage: dotnet run --project example -- ADDRESS [MIN MAX]")
            Return 2
        End If
        Try
            ' The static Validate runs before the constructor, so an invalid address still prints
            ' its result before construction throws.
            Console.WriteLine("Validate:      " & IPAddress.Validate(args(0)))
            Dim address As New IPAddress(args(0))
            Console.WriteLine("Value:         " & address.Value)
            Console.WriteLine("IsEmptyOrZero: " & address.IsEmptyOrZero())
            Console.WriteLine("ToLong:        " & address.ToLong())
            Console.WriteLine("ToIPAddress:   " & address.ToIPAddress().ToString())
            If args.Length >= 3 Then
                Console.WriteLine("IsInRange:     " & address.IsInRange(args(1), args(2)))
            End If
            Return 0
        Catch ex As ApplicationException
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function
End Module
