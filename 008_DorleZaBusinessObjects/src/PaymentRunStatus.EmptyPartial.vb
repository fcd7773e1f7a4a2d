Partial Public Class PaymentRunStatus

End Class
