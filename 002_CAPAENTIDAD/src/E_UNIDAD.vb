Imports Microsoft.VisualBasic

''' <summary>
''' Declares no members, so instances carry no data or behaviour.
''' </summary>
Public Class E_UNIDAD

End Class
