Partial Public Class OperadoraQualator
    Implements IOperadora

End Class
