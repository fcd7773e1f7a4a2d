Partial Class InterimPackoutReport 
End Class
