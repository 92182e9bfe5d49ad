''' <summary>
''' TalveTor's own globals (TalveTor.modDeclaration). The shared ones (config database, logged-in
''' user, strFormAccess, audit texts) are in the functions library's modDeclaration.
''' </summary>
Public Module modDeclaration

    ' Please-wait panel of the screen that last added one.
    Public frmWait As ucWait
    ' Project helpers that 011's screens call through an object.
    Public mobProjectRelatedFunction As New modProjectFuntion
    ' Size of the properties window of the report designer (TableCellControlProperties).
    Public intPropsWidth As Integer = 450
    Public intPropsHeight As Integer = 600
    ' How far a save got; shown as "PS-n" when it fails.
    Public ProcessStep As Integer

End Module
