Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Registered patients: search, details, type, messages and the death register.</summary>
    Public Class PatientBLL
        Public Function Retrieve(ByVal criteria As Criteria) As List(Of PatientDto)
            Dim list As New List(Of PatientDto)
            For Each row As DataRow In Query("SELECT * FROM patient", criteria, " ORDER BY PtNo").Rows
                list.Add(New PatientDto With {.PtNo = row("PtNo"), .SalutationCode = If(IsDBNull(row("SaCode")), "", row("SaCode")),
                    .PtFullName = row("PtFullName"), .PtGender = row("PtGender"), .PtDOB = row("PtDOB"), .PtMobile = row("PtMobile"),
                    .PtEmail = row("PtEmail"), .PtAddress1 = row("PtAddress1"), .PtAddress2 = row("PtAddress2"), .PtAddress3 = row("PtAddress3"),
                    .PtAddress4 = row("PtAddress4"), .PatientType = If(IsDBNull(row("PTC_CODE")), "", row("PTC_CODE"))})
            Next
            Return list
        End Function

        ''' <summary>PtNo, PtFullName, PtGender, PtAge, PtMobile, PtEmail, PtNationality of the patients the criteria pick, by name.
        ''' The page passes the other two empty.</summary>
        Public Function RetrieveAsDt(ByVal criteria As Criteria, ByVal s1 As String, ByVal s2 As String) As DataTable
            Return Query("SELECT PtNo, PtFullName, PtGender, TIMESTAMPDIFF(YEAR, PtDOB, CURDATE()) AS PtAge, PtMobile, PtEmail, PtNationality " &
                         "FROM patient", criteria, " ORDER BY PtFullName, PtNo")
        End Function

        ''' <summary>PtNo and PTCODE (the patient type), or Nothing when there is no such patient.</summary>
        Public Function GetPatientById(ByVal ptNo As String, ByVal s1 As String, ByVal s2 As String, ByVal s3 As String, ByVal s4 As String) As DataTable
            Return NothingIfEmpty(Query("SELECT PtNo, PTC_CODE AS PTCODE FROM patient WHERE PtNo = @p0", ptNo))
        End Function

        ''' <summary>PTC_DESC of the patient type, or Nothing when there is none.</summary>
        Public Function GetPatientType(ByVal description As String, ByVal code As String) As DataTable
            Return NothingIfEmpty(Query("SELECT PTC_CODE, PTC_DESC FROM patient_type WHERE PTC_CODE = @p0", code))
        End Function

        ''' <summary>The number of the patient's entries in the death register.</summary>
        Public Function CheckDeathStatus(ByVal ptNo As String) As Integer
            Return Query("SELECT COUNT(*) FROM death_register WHERE PtNo = @p0", ptNo).Rows(0)(0)
        End Function

        ''' <summary>The stored form of a patient number as typed: a bare number n becomes AY and n in eight digits.</summary>
        Public Function PatientNumberConvert(ByVal text As String) As String
            text = text.Trim.ToUpper
            If text.Length > 0 AndAlso text.Length <= 8 AndAlso text.All(AddressOf Char.IsDigit) Then Return "AY" & text.PadLeft(8, "0"c)
            Return text
        End Function

        ''' <summary>The patient's message into message; True when it blocks booking.</summary>
        Public Function GetPatientMessage(ByVal ptNo As String, ByRef message As String) As Boolean
            Dim dt As DataTable = Query("SELECT PtMessage, PtMessageBlock FROM patient WHERE PtNo = @p0", ptNo)
            If dt.Rows.Count = 0 Then Return False
            message = dt.Rows(0)("PtMessage")
            Return dt.Rows(0)("PtMessageBlock") = "Y"
        End Function
    End Class

End Namespace
