' Declares a module whose single procedure has an empty body.
Imports BoletoNet


Module MBoleto
    Sub PlaceholderSub()
    End Sub
End Module
