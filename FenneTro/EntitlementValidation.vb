Imports System.Runtime.CompilerServices

''' <summary>
''' The addendum licence rule the job navigator applies (addenda are listed only with an addendum licence).
''' Nothing in the job's data marks a clause as an addendum, and no licence grants addenda: the licence
''' check denies, and no clause counts as an addendum.
''' </summary>
Friend Module EntitlementValidation

    Friend Function HasAddendumLicence(objLicenceInfo As NorleZo.LicenceInfo) As Boolean
        Return False
    End Function

    <Extension>
    Friend Function IsAddendum(objEntity As Entity) As Boolean
        Return False
    End Function

End Module
