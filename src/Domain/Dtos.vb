Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>A booking of a machine's slot, with its patient's details and procedures.</summary>
    Public Class AyurvedaDto
        ''' <summary>
        ''' The booking's serial, BK_SLNO. The save uses it to name the row to update only when
        ''' EditMode is "E" and ignores it otherwise.
        ''' </summary>
        Public Property BK_SlNo As Long
        ''' <summary>
        ''' "E" means update; any other value, including the default "", makes SaveRadiologyBooking
        ''' insert.
        ''' </summary>
        Public Property EditMode As String = ""
        Public Property MultiHospitalCode As String = ""
        Public Property EquipmentCode As String = ""
        Public Property EquipmentTypeCode As String = ""
        Public Property BookDate As Date
        ''' <summary>
        ''' FromTime and ToTime carry a full date and time; the machine queries reduce them to HHmm
        ''' numbers.
        ''' </summary>
        Public Property FromTime As Date
        Public Property ToTime As Date
        Public Property OldToTime As Date
        Public Property PatientNo As String = ""
        Public Property SalutationCode As String = ""
        Public Property Salutation As String = ""
        Public Property PatientName As String = ""
        Public Property Gender As String = ""
        ''' <summary>
        ''' Holds Date.MinValue when the stored booking has no DOB; the save writes whatever value
        ''' is here.
        ''' </summary>
        Public Property DOB As Date
        Public Property YearAge As String = ""
        Public Property MonthAge As String = ""
        Public Property DayAge As String = ""
        Public Property Mobile As String = ""
        Public Property Email As String = ""
        Public Property Address1 As String = ""
        Public Property Address2 As String = ""
        Public Property DoCode As String = ""
        Public Property ProcCode As String = ""
        Public Property RefDoctorCode As String = ""
        Public Property RefHospCode As String = ""
        Public Property Reference As String = ""
        Public Property PTC_CONFIRM As String = ""
        Public Property ConfirmationRemarks As String = ""
        Public Property Remarks As String = ""
        Public Property OutletCode As String = ""
        Public Property BillCounterCode As String = ""
        Public Property UserCode As String = ""
        ''' <summary>
        ''' Read as BOOK_CANCEL = "Y", and CancelAppoinment writes it back as "Y" or "N";
        ''' SaveRadiologyBooking does not store it.
        ''' </summary>
        Public Property Cancelled As Boolean
        ''' <summary>
        ''' Starts as an empty list, not Nothing. On an edit, the stored procedures are replaced by
        ''' this list.
        ''' </summary>
        Public Property AyurProcedureList As New List(Of AyurProcedures)
    End Class

    Public Class AyurProcedures
        Public Property PdCode As String = ""
        ''' <summary>
        ''' The save links each procedure to the serial it has in hand, not to this value.
        ''' </summary>
        Public Property BookingSlno As String = ""
        Public Property UserCode As String = ""
    End Class

    Public Class PatientDto
        Public Property PtNo As String = ""
        Public Property SalutationCode As String = ""
        Public Property PtFullName As String = ""
        Public Property PtGender As String = ""
        Public Property PtDOB As Date
        Public Property PtMobile As String = ""
        Public Property PtEmail As String = ""
        Public Property PtAddress1 As String = ""
        Public Property PtAddress2 As String = ""
        Public Property PtAddress3 As String = ""
        Public Property PtAddress4 As String = ""
        Public Property PatientType As String = ""

        ''' <summary>
        ''' PrAdd1 and PrAdd2 are read-only aliases of PtAddress1 and PtAddress2.
        ''' </summary>
        Public ReadOnly Property PrAdd1 As String
            Get
                Return PtAddress1
            End Get
        End Property

        Public ReadOnly Property PrAdd2 As String
            Get
                Return PtAddress2
            End Get
        End Property
    End Class

    Public Class HospitalSettingsDto
        Public Enum AppointmentModes
            FixedSlots
            VariableSlots
        End Enum

        ''' <summary>
        ''' An unset mode is FixedSlots, the enum's first member, with value 0.
        ''' </summary>
        Public Property AppointmentMode As AppointmentModes
    End Class

End Namespace
