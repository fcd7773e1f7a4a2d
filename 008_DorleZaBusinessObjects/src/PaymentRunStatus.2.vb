Partial Public Class PaymentRunStatus
    Inherits PaymentRunStatusBase

End Class
