' The library's example, in the place of the POS: prints each waiter call that Cagir raises,
' and checks the connection at start and at each Enter, until the end of its input.
Module Program
    WithEvents cagir As GarsonCagir.Cagir

    Sub Main(args As String())
        cagir = New GarsonCagir.Cagir(If(args.Length > 0, args(0), "K1"))
        Do
            Try
                cagir.CheckSignalR().Wait()
            Catch e As Exception
                Console.WriteLine(e.GetBaseException().Message)
            End Try
        Loop While Console.ReadLine() IsNot Nothing
    End Sub

    Sub Cagir_PosEkraniChanged(masa As String) Handles cagir.PosEkraniChanged
        Console.WriteLine(masa)
    End Sub
End Module
