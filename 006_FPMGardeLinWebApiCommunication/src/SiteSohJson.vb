' Stock-on-hand pallets for export, grouped under the site that holds them.
Imports System.Collections.Generic

Public Class SiteSohJson

    Public Property Site As SiteJson
    Public Property SohPallets As IEnumerable(Of SohPalletJson)

End Class
