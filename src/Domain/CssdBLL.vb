Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Machines, their procedures and schedules, and the reference doctors and hospitals.</summary>
    Public Class CssdBLL
        ''' <summary>EQ_CODE, EQ_NAME, EQ_TYPE (the type's name), EQ_TYPE_CODE of the machine with that code and status (A: active).</summary>
        Public Function GetMachines(ByVal status As String, ByVal code As String) As DataTable
            Return Query("SELECT e.EQ_CODE, e.EQ_NAME, t.EQ_TYPE_NAME AS EQ_TYPE, e.EQ_TYPE_CODE FROM equipment e " &
                         "JOIN equipment_type t ON t.EQ_TYPE_CODE = e.EQ_TYPE_CODE WHERE e.EQ_STATUS = @p0 AND e.EQ_CODE = @p1", status, code)
        End Function

        Public Function GetProceduresOfEquipment(ByVal machineCode As String, ByVal typeCode As String) As DataTable
            Return Query("SELECT p.PD_CODE, p.PDC_DESC FROM procedures p JOIN equipment e ON e.EQ_TYPE_CODE = p.EQ_TYPE_CODE " &
                         "WHERE e.EQ_CODE = @p0 AND p.EQ_TYPE_CODE = @p1 ORDER BY p.PDC_DESC", machineCode, typeCode)
        End Function

        ''' <summary>The machine's sittings at the hospital on dtFrom, as date and time: FromTime, ToTime, ISBREAK, BreakStartTime, BreakEndTime, SlotDuation (minutes).</summary>
        Public Function GetScheduleForMachine(ByVal machineCode As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal hospitalCode As Object) As DataTable
            Return Query("SELECT TIMESTAMP(@p1, FromTime) AS FromTime, TIMESTAMP(@p1, ToTime) AS ToTime, ISBREAK, " &
                         "TIMESTAMP(@p1, BreakStartTime) AS BreakStartTime, TIMESTAMP(@p1, BreakEndTime) AS BreakEndTime, SlotDuation " &
                         "FROM schedule WHERE EQ_CODE = @p0 AND HO_CODE = @p2 ORDER BY FromTime", machineCode, dtFrom.Date, hospitalCode)
        End Function

        Public Function GetReferenceHospitals() As DataTable
            Return Query("SELECT RH_CODE, RHC_DESC FROM ref_hospital ORDER BY RHC_DESC")
        End Function

        Public Function GetReferenceDoctors() As DataTable
            Return Query("SELECT DO_CODE, DOC_NAME FROM doctor WHERE DO_REFERENCE = 'Y' ORDER BY DOC_NAME")
        End Function
    End Class

End Namespace
