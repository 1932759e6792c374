Imports MySqlConnector

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Bookings of the Ayurveda machines, their procedures, and the patients' history.</summary>
    Public Class AyurvedaBLL
        Private Shared ReadOnly BookingColumns As String() = {"HO_CODE", "EQ_CODE", "EQ_TYPE_CODE", "BookDate", "FromTime", "ToTime", "PtNo",
            "SaCode", "Salutation", "PatientName", "Gender", "DOB", "YearAge", "MonthAge", "DayAge", "Mobile", "Email", "Address1",
            "Address2", "DoCode", "RefDoctorCode", "RefHospCode", "Reference", "PTC_CONFIRM", "ConfirmationRemarks", "Remarks",
            "OutletCode", "BillCounterCode", "UserCode"}

        ''' <summary>
        ''' Doctors flagged DO_AYURVEDA = 'Y', sorted by name.
        ''' </summary>
        Public Function GetDoctorsForAyurveda() As DataTable
            Return Query("SELECT DO_CODE, DOC_NAME FROM doctor WHERE DO_AYURVEDA = 'Y' ORDER BY DOC_NAME")
        End Function

        ''' <summary>The machine's bookings from dtFrom to dtTo, their times as HHmm numbers.</summary>
        Public Function GetAppointmentForMachine(ByVal machineCode As String, ByVal dtFrom As Date, ByVal dtTo As Date) As DataTable
            ' Times come back as HHmm integers, e.g. 10:30 becomes 10 * 100 + 30 = 1030, so
            ' testing a slot is a plain comparison such as 900 >= ApBk_AppNFrom and 900 <
            ' ApBk_AppNTo. Only the date part of dtFrom and dtTo is sent, and BETWEEN includes
            ' both ends. Cancelled bookings are returned too, marked by BOOK_CANCEL.
            Return Query("SELECT EQ_CODE, HOUR(FromTime) * 100 + MINUTE(FromTime) AS ApBk_AppNFrom, HOUR(ToTime) * 100 + MINUTE(ToTime) AS ApBk_AppNTo, " &
                         "BOOK_CANCEL, BK_SLNO FROM booking WHERE EQ_CODE = @p0 AND BookDate BETWEEN @p1 AND @p2", machineCode, dtFrom.Date, dtTo.Date)
        End Function

        ''' <summary>The machine's blocked slots from dtFrom to dtTo, their times as HHmm numbers.</summary>
        Public Function GetAppSlotBlockingForMachine(ByVal machineCode As String, ByVal dtFrom As Date, ByVal dtTo As Date) As DataTable
            ' Uses the same HHmm encoding and inclusive date range as GetAppointmentForMachine;
            ' cancelled blocks are kept and told apart by BLOCK_CANCEL.
            Return Query("SELECT HOUR(FromTime) * 100 + MINUTE(FromTime) AS ApBk_AppNFrom, HOUR(ToTime) * 100 + MINUTE(ToTime) AS ApBk_AppNTo, " &
                         "BLOCK_CANCEL FROM slot_block WHERE EQ_CODE = @p0 AND BlockDate BETWEEN @p1 AND @p2", machineCode, dtFrom.Date, dtTo.Date)
        End Function

        Public Function GetAppoinmentDTO(ByVal serial As Long) As AyurvedaDto
            ' Rows(0) throws when no booking has that serial, so callers pass a serial read from
            ' the booking table.
            Dim row As DataRow = Query("SELECT * FROM booking WHERE BK_SLNO = @p0", serial).Rows(0)
            ' With late binding each column value is converted to the property's type on
            ' assignment; Cancelled is True only for BOOK_CANCEL = "Y".
            Dim dto As New AyurvedaDto With {.BK_SlNo = row("BK_SLNO"), .MultiHospitalCode = row("HO_CODE"), .EquipmentCode = row("EQ_CODE"),
                .EquipmentTypeCode = row("EQ_TYPE_CODE"), .BookDate = row("BookDate"), .FromTime = row("FromTime"), .ToTime = row("ToTime"),
                .PatientNo = row("PtNo"), .SalutationCode = row("SaCode"), .Salutation = row("Salutation"), .PatientName = row("PatientName"),
                .Gender = row("Gender"), .YearAge = row("YearAge"), .MonthAge = row("MonthAge"), .DayAge = row("DayAge"),
                .Mobile = row("Mobile"), .Email = row("Email"), .Address1 = row("Address1"), .Address2 = row("Address2"), .DoCode = row("DoCode"),
                .RefDoctorCode = row("RefDoctorCode"), .RefHospCode = row("RefHospCode"), .Reference = row("Reference"),
                .PTC_CONFIRM = row("PTC_CONFIRM"), .ConfirmationRemarks = row("ConfirmationRemarks"), .Remarks = row("Remarks"),
                .Cancelled = row("BOOK_CANCEL") = "Y"}
            ' DOB is the one column checked for null; when it is null the dto keeps Date.MinValue.
            If Not IsDBNull(row("DOB")) Then dto.DOB = row("DOB")
            Return dto
        End Function

        ''' <summary>PDCODE, PROCDNAME of the booking's procedures.</summary>
        Public Function GetAyurvedaProcedures(ByVal serial As Long) As DataTable
            ' Procedure codes joined to their descriptions and sorted by description; the table is
            ' empty when the booking has none.
            Return Query("SELECT b.PD_CODE AS PDCODE, p.PDC_DESC AS PROCDNAME FROM booking_procedure b JOIN procedures p ON p.PD_CODE = b.PD_CODE " &
                         "WHERE b.BK_SLNO = @p0 ORDER BY p.PDC_DESC", serial)
        End Function

        ''' <summary>One row: PTC_LADOCODE, the doctor of the patient's last booking (null if none).</summary>
        Public Function GetPatientDetByPtNo(ByVal ptNo As String) As DataTable
            ' The scalar subquery always yields exactly one row. Its value is the DoCode of the
            ' patient's latest uncancelled booking with a non-empty doctor, latest by FromTime, or
            ' null.
            Return Query("SELECT (SELECT DoCode FROM booking WHERE PtNo = @p0 AND DoCode <> '' AND BOOK_CANCEL = 'N' " &
                         "ORDER BY FromTime DESC LIMIT 1) AS PTC_LADOCODE", ptNo)
        End Function

        ''' <summary>The patient's latest bookings of any machine, at most maxRows, the cancelled ones only when includeCancelled;
        ''' AppStatus is "Reserved" for a booking from dtFrom on.</summary>
        Public Function GetMachineAppointmentHistory(ByVal ptNo As String, ByVal dtFrom As Date, ByVal maxRows As Integer, ByVal includeCancelled As Boolean) As DataTable
            ' @p3 is the includeCancelled flag: True lets every row pass, while False keeps only
            ' BOOK_CANCEL = 'N'. AppStatus compares the full FromTime with midnight of dtFrom, so
            ' any booking on that day counts as Reserved.
            Return Query("SELECT b.FromTime AS PTD_DATETIME, e.EQ_NAME AS DOC_NAME, IF(b.BOOK_CANCEL = 'Y', 'Cancelled', 'Booked') AS STATUS, " &
                         "b.BK_SLNO AS val, IF(b.FromTime >= @p1, 'Reserved', 'Completed') AS AppStatus FROM booking b " &
                         "JOIN equipment e ON e.EQ_CODE = b.EQ_CODE WHERE b.PtNo = @p0 AND (@p3 OR b.BOOK_CANCEL = 'N') " &
                         "ORDER BY b.FromTime DESC LIMIT @p2", ptNo, dtFrom.Date, maxRows, includeCancelled)
        End Function

        ''' <summary>Stores the booking and its procedures: a new one unless EditMode is "E", when booking BK_SlNo is updated.
        ''' Returns "Success", or the error's text.</summary>
        Public Function SaveRadiologyBooking(ByVal dto As AyurvedaDto) As String
            ' The values follow BookingColumns one for one, then BK_SlNo at index 29; both the
            ' INSERT and the UPDATE receive all 30 parameters.
            Dim values As Object() = {dto.MultiHospitalCode, dto.EquipmentCode, dto.EquipmentTypeCode, dto.BookDate, dto.FromTime, dto.ToTime,
                dto.PatientNo, dto.SalutationCode, dto.Salutation, dto.PatientName, dto.Gender, dto.DOB, dto.YearAge, dto.MonthAge, dto.DayAge,
                dto.Mobile, dto.Email, dto.Address1, dto.Address2, dto.DoCode, dto.RefDoctorCode, dto.RefHospCode, dto.Reference,
                dto.PTC_CONFIRM, dto.ConfirmationRemarks, dto.Remarks, dto.OutletCode, dto.BillCounterCode, dto.UserCode, dto.BK_SlNo}
            ' Names "@p0" to "@p28", matching Db.Command, which names the i-th value @p{i}.
            Dim names As String() = BookingColumns.Select(Function(c, i) "@p" & i).ToArray()
            Try
                ' The connection and the transaction are disposed together. If any statement
                ' throws before Commit, disposing the uncommitted transaction rolls it back, so
                ' neither the booking nor its procedures are kept; the save test relies on this.
                Using cn As MySqlConnection = Connect(), tr As MySqlTransaction = cn.BeginTransaction()
                    ' In edit mode the serial stays the dto's; for a new booking it is replaced by
                    ' the id the INSERT generates.
                    Dim serial As Long = dto.BK_SlNo
                    ' Only EditMode "E" updates; any other value inserts a new booking, even when
                    ' BK_SlNo is set.
                    If dto.EditMode = "E" Then
                        Execute(tr, "UPDATE booking SET " & String.Join(", ", BookingColumns.Select(Function(c, i) c & " = " & names(i))) &
                                " WHERE BK_SLNO = @p" & BookingColumns.Length, values)
                        ' The old procedures are deleted and the list is reinserted, so after an
                        ' edit the booking has exactly the dto's procedures.
                        Execute(tr, "DELETE FROM booking_procedure WHERE BK_SLNO = @p0", serial)
                    Else
                        ' Execute returns LastInsertedId, the new booking's serial, which the
                        ' procedure rows then reference.
                        serial = Execute(tr, "INSERT INTO booking (" & String.Join(", ", BookingColumns) & ") VALUES (" & String.Join(", ", names) & ")", values)
                    End If
                    ' An empty list leaves the booking with no procedures. Each row stores the
                    ' procedure's own UserCode, not the dto's.
                    For Each procedure As AyurProcedures In dto.AyurProcedureList
                        Execute(tr, "INSERT INTO booking_procedure (BK_SLNO, PD_CODE, UserCode) VALUES (@p0, @p1, @p2)", serial, procedure.PdCode, procedure.UserCode)
                    Next
                    tr.Commit()
                End Using
                Return "Success"
            Catch ex As Exception
                ' Any failure, including an open or commit error, comes back as the exception's
                ' message instead of being thrown; callers compare the result with "Success".
                Return ex.Message
            End Try
        End Function

        ''' <summary>Marks booking BK_SlNo cancelled (or not, as the dto's Cancelled says) with the dto's Remarks.</summary>
        Public Function CancelAppoinment(ByVal dto As AyurvedaDto) As Boolean
            ' Uses its own connection, outside any transaction. @p0 is the serial, @p1 is 'Y' or
            ' 'N' from Cancelled, and @p2 holds the remarks, stored as CancelRemarks.
            Using cn As MySqlConnection = Connect(), cmd As MySqlCommand = Command(cn, "UPDATE booking SET BOOK_CANCEL = @p1, CancelRemarks = @p2 WHERE BK_SLNO = @p0",
                                                                              New Object() {dto.BK_SlNo, If(dto.Cancelled, "Y", "N"), dto.Remarks})
                ' True when the server reports at least one affected row; False in particular when
                ' no booking has that serial.
                Return cmd.ExecuteNonQuery() > 0
            End Using
        End Function
    End Class

End Namespace
