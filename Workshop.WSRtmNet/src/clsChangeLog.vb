' Two typed collections: clsChangeLog holds clsOneVersion entries and clsChanges holds
' clsOneChange entries, with no members of their own.
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class clsChangeLog
    Inherits Collection(Of clsOneVersion)

End Class
<ComVisible(False)>
Public Class clsChanges
    Inherits Collection(Of clsOneChange)

End Class
