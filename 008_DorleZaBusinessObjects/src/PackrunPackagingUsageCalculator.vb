Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers

''' <summary>
''' This class has no members, so it holds no state or behaviour.
''' </summary>
Public Class PackrunPackagingUsageCalculator

End Class
