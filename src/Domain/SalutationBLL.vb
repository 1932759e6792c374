Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    Public Class SalutationBLL
        ''' <summary>SaCode, SaAlias of the titles the criteria (on SaCode, SaAlias, Active) pick.</summary>
        Public Function RetrieveAsDt(ByVal criteria As Criteria) As DataTable
            Return Query("SELECT SaCode, SaAlias FROM salutation", criteria, " ORDER BY SaCode")
        End Function
    End Class

End Namespace
