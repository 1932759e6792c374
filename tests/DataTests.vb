Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain

''' <summary>The rules the page's jobs rest on, through the Domain classes as the page calls them, on the test database's sample data.</summary>
Public Class DataTests
    ''' <summary>
    ''' The sample data's schedule, bookings and blocks for machine M01 are all on this day.
    ''' </summary>
    Private ReadOnly SampleDate As New Date(2027, 1, 15)
    Private ReadOnly Ayur As New AyurvedaBLL

    <Fact>
    Public Sub ScheduleBookingsAndBlocksOfADate()
        ' Hospital "01" has one sitting, starting at 08:00, with a break from 10:30 and 15-minute
        ' slots; hospital "99" has none, so the HO_CODE filter applies.
        Dim schedule As DataTable = New CssdBLL().GetScheduleForMachine("M01", SampleDate, SampleDate, "01")
        Assert.Equal(1, schedule.Rows.Count)
        ' TIMESTAMP joins the requested date with the stored time, so FromTime equals the sample
        ' date plus eight hours.
        Assert.Equal(SampleDate.AddHours(8), schedule.Rows(0)("FromTime"))
        Assert.Equal("Y", schedule.Rows(0)("ISBREAK"))
        Assert.Equal(SampleDate.AddHours(10.5), schedule.Rows(0)("BreakStartTime"))
        Assert.Equal(15, schedule.Rows(0)("SlotDuation"))
        Assert.Equal(0, New CssdBLL().GetScheduleForMachine("M01", SampleDate, SampleDate, "99").Rows.Count)

        Dim booked As DataTable = Ayur.GetAppointmentForMachine("M01", SampleDate, SampleDate)
        ' In HHmm terms, 09:00 falls inside an active booking, 09:30 in none, and 10:00 inside a
        ' cancelled one; a start is included and an end excluded.
        Assert.Equal(1, booked.Select("900 >= [ApBk_AppNFrom] and 900 < [ApBk_AppNTo] and [BOOK_CANCEL]='N'").Length)
        Assert.Equal(0, booked.Select("930 >= [ApBk_AppNFrom] and 930 < [ApBk_AppNTo] and [BOOK_CANCEL]='N'").Length)
        Assert.Equal(1, booked.Select("1000 >= [ApBk_AppNFrom] and 1000 < [ApBk_AppNTo] and [BOOK_CANCEL]='Y'").Length)
        ' The next day returns no rows, which shows that the date range keeps to the requested
        ' days.
        Assert.Equal(0, Ayur.GetAppointmentForMachine("M01", SampleDate.AddDays(1), SampleDate.AddDays(1)).Rows.Count)

        Dim blocked As DataTable = Ayur.GetAppSlotBlockingForMachine("M01", SampleDate, SampleDate)
        ' The 12:45 slot is blocked, while 08:00 is free.
        Assert.Equal(1, blocked.Select("1245 >= [ApBk_AppNFrom] and 1245 < [ApBk_AppNTo] and [BLOCK_CANCEL]='N'").Length)
        Assert.Equal(0, blocked.Select("800 >= [ApBk_AppNFrom] and 800 < [ApBk_AppNTo] and [BLOCK_CANCEL]='N'").Length)
    End Sub

    ''' <summary>
    ''' Builds a one-hour booking on machine M02 starting at the given hour, with the single
    ''' procedure P201.
    ''' </summary>
    Private Function NewBooking(ByVal hour As Integer) As AyurvedaDto
        Dim day As New Date(2027, 2, 1)
        Return New AyurvedaDto With {.MultiHospitalCode = "01", .EquipmentCode = "M02", .EquipmentTypeCode = "T02", .BookDate = day,
            .FromTime = day.AddHours(hour), .ToTime = day.AddHours(hour + 1), .PatientNo = "AY00000009", .PatientName = "Manoj Nair",
            .Gender = "M", .DOB = New Date(1990, 4, 25), .Mobile = "9847000009", .DoCode = "D01", .UserCode = "tester",
            .AyurProcedureList = New List(Of AyurProcedures) From {New AyurProcedures With {.PdCode = "P201", .UserCode = "tester"}}}
    End Function

    Private Function SerialAt(ByVal hour As Integer) As Long
        ' Finds the booking by its HHmm start, hour * 100, e.g. 12 gives 1200; (0) throws when
        ' there is no such booking.
        Return Ayur.GetAppointmentForMachine("M02", New Date(2027, 2, 1), New Date(2027, 2, 1)).Select("[ApBk_AppNFrom]=" & hour * 100)(0)("BK_SLNO")
    End Function

    <Fact>
    Public Sub SaveNewThenEditThenCopyThenCancel()
        ' EditMode is empty, so this inserts, and SerialAt reads back the generated serial.
        Assert.Equal("Success", Ayur.SaveRadiologyBooking(NewBooking(9)))
        Dim serial As Long = SerialAt(9)
        Assert.Equal("Manoj Nair", Ayur.GetAppoinmentDTO(serial).PatientName)
        Assert.Equal("P201", Ayur.GetAyurvedaProcedures(serial).Rows(0)("PDCODE"))

        ' With EditMode "E" and the serial set, the save updates that row, and its procedures
        ' become P201 and P202, giving two rows.
        Dim edit As AyurvedaDto = NewBooking(9)
        edit.EditMode = "E" : edit.BK_SlNo = serial : edit.Remarks = "edited"
        edit.AyurProcedureList.Add(New AyurProcedures With {.PdCode = "P202"})
        Assert.Equal("Success", Ayur.SaveRadiologyBooking(edit))
        Assert.Equal("edited", Ayur.GetAppoinmentDTO(serial).Remarks)
        Assert.Equal(2, Ayur.GetAyurvedaProcedures(serial).Rows.Count)

        ' BK_SlNo is set but EditMode is not "E", so the save inserts a second booking with a new
        ' serial and leaves the first one untouched.
        Dim copy As AyurvedaDto = NewBooking(12)
        copy.BK_SlNo = serial
        Assert.Equal("Success", Ayur.SaveRadiologyBooking(copy))
        Assert.NotEqual(serial, SerialAt(12))
        Assert.Equal("edited", Ayur.GetAppoinmentDTO(serial).Remarks)

        ' Cancelling touches only the named serial; the 12:00 copy stays active.
        Assert.True(Ayur.CancelAppoinment(New AyurvedaDto With {.BK_SlNo = serial, .Cancelled = True, .Remarks = "gone"}))
        Assert.True(Ayur.GetAppoinmentDTO(serial).Cancelled)
        Assert.False(Ayur.GetAppoinmentDTO(SerialAt(12)).Cancelled)
    End Sub

    <Fact>
    Public Sub SaveReportsTheErrorAndStoresNothing()
        ' The test expects the database to reject a 60-character name. The rollback then leaves no
        ' 15:00 booking behind.
        Dim bad As AyurvedaDto = NewBooking(15)
        bad.PatientName = New String("x"c, 60)
        Assert.NotEqual("Success", Ayur.SaveRadiologyBooking(bad))
        Assert.Empty(Ayur.GetAppointmentForMachine("M02", New Date(2027, 2, 1), New Date(2027, 2, 1)).Select("[ApBk_AppNFrom]=1500"))
    End Sub

    <Fact>
    Public Sub PatientNumberConversion()
        Dim patients As New PatientBLL
        ' A bare number is padded to eight digits behind AY. Prefixed text is only trimmed and
        ' upper-cased, and nine digits are left as they are.
        Assert.Equal("AY00000012", patients.PatientNumberConvert("12"))
        Assert.Equal("AY00000012", patients.PatientNumberConvert(" ay00000012 "))
        Assert.Equal("123456789", patients.PatientNumberConvert("123456789"))
    End Sub

    <Fact>
    Public Sub CriteriaWithLikeOverSeveralFields()
        Dim criteria As New Criteria
        ' LIKE values are wrapped in %, so "nair" matches anywhere in the name. The two conditions
        ' are joined by AND.
        criteria.Add("PtFullName", "LIKE", "nair", "AND")
        criteria.Add("PtNationality", "LIKE", "oma", "AND")
        Dim found As DataTable = New PatientBLL().RetrieveAsDt(criteria, "", "")
        Assert.Equal("AY00000005", Assert.Single(found.Rows.Cast(Of DataRow)())("PtNo"))

        criteria.Clear()
        criteria.Add("PtFullName", "LIKE", "nair", "AND")
        Assert.Equal(13, New PatientBLL().RetrieveAsDt(criteria, "", "").Rows.Count)
        ' The quoted text is bound as a parameter and compared as a literal PtNo, so no patient
        ' matches.
        criteria.Add("PtNo", "=", "x' OR '1'='1", "AND")
        Assert.Empty(New PatientBLL().Retrieve(criteria))
    End Sub

    <Fact>
    Public Sub PatientMessagesAndDeathRegister()
        Dim patients As New PatientBLL
        Dim message As String = ""
        ' True means the message blocks booking. For the second patient the message is still
        ' returned, but the result is False.
        Assert.True(patients.GetPatientMessage("AY00000015", message))
        Assert.Contains("dues", message)
        Assert.False(patients.GetPatientMessage("AY00000016", message))
        Assert.Contains("sesame", message)
        Assert.Equal(1, patients.CheckDeathStatus("AY00000014"))
        Assert.Equal(0, patients.CheckDeathStatus("AY00000001"))
    End Sub
End Class
