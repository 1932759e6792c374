Namespace Cylaza.Mediware.CAS.Domain

    ' The page creates these and calls nothing on them.
    Public Class DoctorBLL
    End Class

    Public Class AppointmentBLL
    End Class

    Public Class ScheduleBLL
    End Class

    Public Class SpecialityBLL
    End Class

    Public Class AppBlockBLL
    End Class

End Namespace
