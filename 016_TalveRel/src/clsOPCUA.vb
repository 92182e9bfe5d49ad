''' <summary>
''' OPC UA client of the data-source screens. Manual_Source creates it when it loads; no member
''' of it is called anywhere in the code.
''' </summary>
Public Class clsOPCUA
End Class
