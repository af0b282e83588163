' Holds the client's shared state and helper routines: checking and arithmetic on dd/MM/yyyy date
' text, a premium late-fee calculator, a trial-run counter, settings.ini storage and upload, and
' layout and grid helpers for the main window's controls. The date helpers chain together.
' IsDDMMYYYY gates ConvertDate, ConvertDate feeds MyDateDiff, and NEWLATEFEE calls MyDateDiff once
' per due installment; failures in the first two land in the private eror record, which clearerror
' resets on entry. checktrial keeps its count in a registry setting and in a file in the Windows
' directory, both XOR-encoded through XORStr, and leaves the result in Times. Settings upload runs
' checksettingfile, then uploadseting, then getftpdetails, which fills the private host, user and
' password fields that uploadfile reads, so uploadfile depends on getftpdetails having succeeded
' first.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports VALTABEX.Utilities.FTP
Module Module1
    Public version = "13.04.26"
#Region "Variable"
    Public CheckDate As DateTime
    Public AppObject
    Public MessageIndex As Integer
    ''' <summary>
    ''' NumberList holds rows joined by "!" whose fields are joined by "~". getnewmergemsg trims a
    ''' trailing "!" and splits it into NumberRows through spilturl.
    ''' </summary>
    Public MessageNumbers, NumberList As String
    Public NumberTable(,), mn_temp() As String
    Public NumberRows(,) As String
    Public SettingPath, FirstString As String
    Public genfilepath As String
    Public flagcustom As String = ""
    Public flagquery As String = ""
    Public tempid_val As String = ""
    Public usertemplate As Boolean = False
    Public msgsendusercode As String = "<SMS_USER_CODE>"
    Public msgsenduserid As String = "SMS DEMO"
    ''' <summary>
    ''' Single INI reader and writer shared by GetSettings, SaveSettings, ReadSettings and
    ''' uploadfile.
    ''' </summary>
    Public regis As New Message.getmessage
    Public MessageText1 As String, MessageText2 As String
    Public Option1 As String, Option2 As String, Option3 As String, Option4 As String, Option5 As String
    Public flgval As String
    Public evaluation As Boolean
    Public varMachineId As String, datamode As String, strBAV As String
    Public eMachineId As String
    Public dMachineId As String
    Public reqsenderid As String
    Public appversion As String
    Public fMachineId As String
    Public reqsend As Boolean
    Public editmode As Boolean = False
    Public appid As String = ""
    Public versionval As String
    Public msgedit As Boolean = False
    Public isedit, isnew As Boolean
    Public datasource As String
    Public path As String
    Public tablename As String
    Public table_name() As String
    Public extn As String
    Public sqlconstring As String
    Public group As String
    Public modedynamic As String
    Public pwddynamic As String

    Public sqlcon As SqlConnection
    Dim bGen(3) As Long
    Private varKey As String
    Public Key As String
    Public execute As Integer
    Public fromduedate As String
    Public toduedate As String
    Public DateValue As Integer
    Public app_time As String, isexception As Boolean, sep As String, isdo As Boolean, isagent As Boolean, isclia As Boolean
    Public id As Integer
    Public mobilenumberfield As String, namefield As String, CustomScheduleDate As String, templateid_val As String
    ''' <summary>
    ''' Error record that IsDDMMYYYY and ConvertDate write in their Catch blocks and that clearerror
    ''' resets at their start. Being a structure, it holds values without New.
    ''' </summary>
    Dim eror As generalerror
    Public Response As String
    Public Credits As Long
    Public nFailed, nSent As Integer
    Public Credits1 As Integer
    Public schDate, schTime As String
    Public demosig As String
    Public chksign As String
    Public tabletype As String
    Public showmessage As String
    Public newhindimsg As String
    Public PageIndex As Integer
    Public prev1, prev2, prev3, prev4 As Integer
    Public smsusercode As String
    Public appusercode As String
    Public selfusercode As String
    Public merge1(,) As String
    Public exlaccesscon As New OleDb.OleDbConnection
    Public upgrade As Boolean
    Public RowId
    Public existingnumbers() As String

    Public col_name As String(,)
    Public tname As String
    Public tdatasource As String
    Public edittemplate As Boolean
    Public rowcount As Integer
    Public appcount As Integer
    Public iscustom As Boolean
    Public header As Boolean
    Public isduplicate As Boolean
    Public colname As String
    Public coldata As String(,)
    Public outlk As String(,)
    Public templateid As String
    Public templatedatatype As String
    Public templatemsg As String
    Public custname As String
    Public optioncount As String
    Public DOL As DateTime
    Public accesspwd As String
    Public categoryid As String
    Public messageid As String
    Public SlotA, SlotB, SlotBB, SlotC, SlotCC, SlotDD, SlotEE, SlotFF, SlotGG, SlotHH As Object
    Private regkey As RegistryKey
    Private reg_key As RegistryKey
    Public imagepath As String
    Public SenderId1 As String
    Public SenderId2 As String
    Public SenderId3 As String
    ''' <summary>
    ''' Title shown on checktrial's update-failure message box.
    ''' </summary>
    Public Const Company As String = "BLISS MOBILE AGENT"
    Public lapsedyrs As Integer
    Public blissmobag_mainfalg As String = ""

    'screen and layout sizes the forms were designed for
    Public apporgxres As Double = 1024
    Public apporgyres As Double = 768
    Public apporgxsize As Double = 868
    Public apporgysize As Double = 724
    Public apporgxloc As Double = 192
    Public apporgyloc As Double = 150
    Public apporgxeval As Double = 525
    Public apporgyeval As Double = 158
    Public apporgxeula As Double = 540
    Public apporgyeula As Double = 455
    Public AppOriginalImportMsgX As Double = 519
    Public AppOriginalImportMsgY As Double = 328
    Public apporgxconcptquot As Double = 497
    Public apporgyconcptquot As Double = 322
    Public apporgxeulaploc As Double = 0
    Public apporgyeulaploc As Double = 286
    Public apporgxeulapsize As Double = 505
    Public apporgyeulapsize As Double = 149
    Public apporgxreg As Double = 610
    Public apporgyreg As Double = 468
    Public AppPnpX As Double = 657
    Public AppPnpY As Double = 467

    'sizes measured on the current screen
    Public xres As Double
    Public yres As Double
    Public CurrentLocationX As Double
    Public cyloc As Double
    Public cxsize As Double
    Public cysize As Double
    Public capporgxres As Double
    Public capporgyres As Double
    Public capporgxeval As Double
    Public capporgyeval As Double
    Public capporgxeula As Double
    Public capporgyeula As Double
    Public CurrentImportMsgX As Double
    Public CurrentImportMsgY As Double
    Public capporgxconcptquot As Double
    Public capporgyconcptquot As Double
    Public capporgxeulaploc As Double
    Public capporgyeulaploc As Double
    Public capporgxeulapsize As Double
    Public capporgyeulapsize As Double
    Public capporgxreg As Double
    Public capporgyreg As Double
    Public cappmainflx As Double
    Public cappmainfly As Double
    Public CurrentPnpX As Double
    Public CurrentPnpY As Double
    Public xratio As Double
    Public yratio As Double
    ''' <summary>
    ''' Multiplier that resizeform applies to each scaled control's Top, Left, Height and Width, so
    ''' 1.25 turns a Left of 100 into 125. At its default of 0 it would shrink controls to nothing,
    ''' so it must be set before resizeform runs.
    ''' </summary>
    Public finalratio As Double
    ''' <summary>
    ''' Point size of the Verdana font that resizeform gives each control it scales.
    ''' </summary>
    Public cfont As Single

    ''' <summary>
    ''' Returns its argument unchanged, so any connection string passed in comes back as it was.
    ''' </summary>
    Public ReadOnly Property cnstr(ByVal cstring As String) As String
        Get
            Return cstring
        End Get
    End Property

    ''' <summary>
    ''' Resets the shared error record so that a later check of eror.iserror reflects only the
    ''' current call.
    ''' </summary>
    Sub clearerror()
        Try
            eror.iserror = False
            eror.errormsg = ""
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Accepts only the exact form "dd/MM/yyyy". That means ten characters, slashes at positions 3
    ''' and 6, and a numeric day, month and four-digit year. The year must lie between lYear and
    ''' hYear inclusive, the month from 1 to 12, and the day must be valid for that month. Because
    ''' the text is checked by position, the system's regional date format plays no part.
    ''' </summary>
    Public Function IsDDMMYYYY(ByVal dt As String, Optional ByVal lYear As Integer = 0, Optional ByVal hYear As Integer = 0, Optional ByVal check As Boolean = False, Optional ByVal days As Long = 395) As Boolean
        Dim dd, mm, yy As Integer
        Dim isleap As Boolean
        Try
            clearerror()
            ' A bound of 0 means "use the default" (1900 and 3000), so a caller cannot ask for
            ' year 0 as a limit.
            If lYear = 0 Then lYear = 1900
            If hYear = 0 Then hYear = 3000
            If Len(dt) <> 10 Then
                Return False
            End If
            If Mid(dt, 3, 1) <> "/" Or Mid(dt, 6, 1) <> "/" Then
                Return False
            End If
            ' IsNumeric lets a sign through, for example "-1" as the day, but the range tests
            ' below reject such values.
            If Not IsNumeric(Left(dt, 2)) Or Not IsNumeric(Mid(dt, 4, 2)) Or Not IsNumeric(Right(dt, 4)) Then
                Return False
            End If
            dd = CInt(Left(dt, 2))
            mm = CInt(Mid(dt, 4, 2))
            yy = CInt(Right(dt, 4))
            If yy < lYear Or yy > hYear Then
                Return False
            End If
            If mm < 1 Or mm > 12 Then
                Return False
            End If
            ' Months outside the listed cases cannot reach this point because of the 1-to-12 check
            ' above.
            Select Case mm
                Case 1, 3, 5, 7, 8, 10, 12
                    If dd < 1 Or dd > 31 Then
                        Return False
                    End If
                Case 2
                    ' Gregorian leap rule: a year divisible by 4 is a leap year, except century
                    ' years, which must also divide by 400. So 29/02 passes for 2000 and fails for
                    ' 1900.
                    isleap = False
                    If yy Mod 4 = 0 Then
                        If yy Mod 100 = 0 Then
                            If yy Mod 400 = 0 Then isleap = True
                        Else
                            isleap = True
                        End If
                    End If
                    If Not isleap Then
                        If dd < 1 Or dd > 28 Then
                            Return False
                        End If
                    Else
                        If dd < 1 Or dd > 29 Then
                            Return False
                        End If
                    End If
                Case 4, 6, 9, 11
                    If dd < 1 Or dd > 30 Then
                        Return False
                    End If
            End Select
            Return True
        Catch ex As Exception
            eror.iserror = True
            eror.errormsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the date with DateSerial from the sliced year, month and day rather than by parsing,
    ''' so the result does not depend on locale. Text that fails IsDDMMYYYY leaves the return value
    ''' at Date's default (Date.MinValue), and callers such as MyDateDiff then use it as a real
    ''' date.
    ''' </summary>
    Public Function ConvertDate(ByVal dt As String) As Date
        Try
            clearerror()
            If IsDDMMYYYY(dt) Then ConvertDate = DateSerial(CInt(Mid(dt, 7, 4)), CInt(Mid(dt, 4, 2)), CInt(Mid(dt, 1, 2)))
        Catch ex As Exception
            eror.iserror = True
            eror.errormsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Splits the span from date2 forward to date1 into whole years, then whole months, then days.
    ''' Each stage steps a copy of date2 forward until it passes date1, keeps the step count minus
    ''' one, and moves date2 on by that many units before the next stage. Example: date2 = 10/01 of
    ''' one year and date1 = 15/03 two years later. Years stop after 3 steps (2), months after 3 (2)
    ''' and days after 6 (5), giving 2 years, 2 months, 5 days. Equal dates give all zeros; if date1
    ''' is earlier, years comes out as -1.
    ''' </summary>
    Public Function MyDateDiff(ByVal date1 As String, ByVal date2 As String) As DateDifference
        Dim dcount As Long
        Dim firstdate, seconddate As Date
        Dim result As DateDifference
        Dim mcount As Long
        Dim fromdt, todt As Date
        Dim ycount As Long
        Try
            clearerror()
            firstdate = ConvertDate(date1)
            seconddate = ConvertDate(date2)
            ycount = 0
            mcount = 0
            dcount = 0
            fromdt = firstdate
            todt = seconddate
            ' Uses <= so that landing exactly on date1 counts as a whole unit, after which the
            ' loop steps once more past it. The count minus one below corrects for that extra
            ' step.
            Do While todt <= fromdt
                todt = DateAdd("yyyy", 1, todt)
                ycount += 1
            Loop
            result.years = ycount - 1
            ' Later stages measure from date2 advanced by the whole units already counted, so
            ' months and days hold only the remainder.
            seconddate = DateAdd("yyyy", result.years, seconddate)
            fromdt = firstdate
            todt = seconddate
            Do While todt <= fromdt
                todt = DateAdd("m", 1, todt)
                mcount += 1
            Loop
            result.months = mcount - 1
            seconddate = DateAdd("m", result.months, seconddate)
            fromdt = firstdate
            todt = seconddate
            Do While todt <= fromdt
                todt = DateAdd("d", 1, todt)
                dcount += 1
            Loop
            result.days = dcount - 1
            seconddate = DateAdd("d", result.days, seconddate)
            MyDateDiff = result
        Catch ex As Exception
            MyDateDiff = result
        End Try
    End Function

    ''' <summary>
    ''' Jet condition that the day and month of col fall between those of fromduedate and
    ''' toduedate, across a month or year end: 25/12 to 05/01 takes 28/12 and 02/01.
    ''' </summary>
    Public Function daymonthbetween(ByVal col As String) As String
        ' Month and day are formatted as zero-padded "MMdd", so comparing them as text orders them
        ' correctly, with "0301" before "1225".
        Dim f As String = Format(ConvertDate(fromduedate), "MMdd")
        Dim t As String = Format(ConvertDate(toduedate), "MMdd")
        ' When the from date does not fall later in the year than the to date, both bounds must
        ' hold ("and"), as in 01/03 to 15/04. When the range crosses the year end, either bound is
        ' enough ("or"). col goes into the SQL text unchanged, so it must be a column expression
        ' Jet understands.
        Return "(Format(" & col & ",'MMdd') >= '" & f & "' " & IIf(f <= t, "and", "or") & " Format(" & col & ",'MMdd') <= '" & t & "')"
    End Function

    ''' <summary>
    ''' Works out the amount due on a premium paid late. Each installment due from FUPDate up to
    ''' CalDate is charged interest for the months it is overdue, compounded in six-month slabs. The
    ''' result gives the number of installments, the fee, the total and the last date the quote
    ''' holds. Both dates are dd/MM/yyyy text, with CalDate the later one. Any exception is
    ''' swallowed and the caller receives an empty LATEFEE.
    ''' </summary>
    Public Function NEWLATEFEE(ByVal Plan As String, ByVal Mode As String, ByVal CalDate As String, ByVal FUPDate As String, ByVal PremAmt As String) As LATEFEE
        Dim totalamount As Double
        Dim caldt As Date
        Dim gap As DateDifference
        Dim gapdays As Long
        Dim amount As Double
        Dim duedt As Date
        Dim modemonths As Long
        Dim fee As LATEFEE
        Dim period As Double
        Dim inst As Integer
        Dim gapmonths As Long
        Dim slab, rate, totalmonths, lastmonths As Double
        Dim gapyears As Long
        Dim slabcount As Double
        Try
            ' The listed plan codes start at a rate of 0 and all others at 9.5 percent a year. The
            ' check just below replaces either rate with 12 once the overall delay passes 60
            ' months.
            Select Case Plan
                Case "140", "172", "173", "180", "181", "187", "188", "901", "191", "193", "194", "197", "902"
                    rate = 0
                Case Else
                    rate = 9.5
            End Select
            gap = MyDateDiff(CalDate, FUPDate)
            gapyears = CLng(gap.years)
            gapmonths = CLng(gap.months)
            gapdays = CLng(gap.days)
            ' The delay in months rounds up when the leftover days exceed 14. So 2 years, 3 months
            ' and 20 days gives 27 + 1 = 28, while 14 leftover days would give 27.
            totalmonths = (gapyears * 12 + gapmonths) + IIf(gapdays > 14, 1, 0)
            If totalmonths > 60 Then rate = 12
            duedt = ConvertDate(FUPDate)
            caldt = ConvertDate(CalDate)
            ' Months between installments; "M", "E" and any other code all fall to 1.
            Select Case Mode
                Case "Y"
                    modemonths = 12
                Case "H"
                    modemonths = 6
                Case "Q"
                    modemonths = 3
                Case Else
                    modemonths = 1
            End Select
            inst = 0
            amount = 0
            ' And binds tighter than Or here, so a fee applies in three cases. A non-monthly mode
            ' is more than 30 days past due; mode "M" or "E" is more than 15 days past due; or
            ' plan 153, 164, 177 or 190 is more than 15 days past due in any mode.
            If Mode <> "M" And Mode <> "E" And caldt > DateAdd("d", 30, duedt) Or ((Mode = "M" Or Mode = "E") And ConvertDate(CalDate) > DateAdd("d", 15, duedt)) Or ((Plan = "153" Or Plan = "164" Or Plan = "177" Or Plan = "190") And caldt > DateAdd("d", 15, duedt)) Then
                ' Makes one pass per installment due on or before CalDate, with duedt advancing by
                ' modemonths on each pass.
                Do While duedt <= caldt
                    inst += 1
                    ' MyDateDiff accepts only dd/MM/yyyy, so both dates are formatted that way.
                    gap = MyDateDiff(Format(caldt, "dd/MM/yyyy"), Format(duedt, "dd/MM/yyyy"))
                    gapyears = CLng(gap.years)
                    gapmonths = CLng(gap.months)
                    gapdays = CLng(gap.days)
                    totalmonths = (gapyears * 12 + gapmonths) + IIf(gapdays > 14, 1, 0)
                    amount = Val(PremAmt)
                    ' Slabs are whole or part six-month blocks. For 8 months, slabcount = 7 \ 6 =
                    ' 1, so slabs 0 and 1 run. At 0 months, -1 \ 6 truncates to 0 and the single
                    ' slab gets a period of 0, leaving the premium unchanged.
                    slabcount = CLng(totalmonths - 1) \ 6
                    For slab = 0 To slabcount
                        If (slab + 1) * 6 <= totalmonths Then
                            period = 6
                        Else
                            period = totalmonths - slab * 6
                        End If
                        period /= 12
                        ' Compounds per slab. With rate 9.5, a premium of 1000 and 8 months, slab
                        ' 0 adds 1000 × 9.5 × 0.5 / 100 = 47.5, giving 1047.5. Slab 1 covers 2
                        ' months, a period of 2/12, and adds about 16.59, giving about 1064.09.
                        amount += amount * rate * period / 100
                    Next
                    ' Each installment's amount includes its own premium; the fee line below takes
                    ' the plain premiums back out.
                    totalamount += amount
                    duedt = DateAdd("m", modemonths, duedt)
                Loop
                fee.InstallmentsPaid = inst
                ' The fee is the compounded total less the plain premiums for the same number of
                ' installments, rounded to whole units like the total.
                fee.LateFee_val = Math.Round(totalamount - Val(PremAmt) * inst, 0)
                fee.Total = Math.Round(totalamount, 0)
                lastmonths = totalmonths
                ' After the loop, duedt is the first due date past CalDate. Stepping back one mode
                ' period gives the last installment charged, and that installment's delay sets how
                ' long the quote stays valid.
                duedt = DateAdd("m", -modemonths, duedt)
                caldt = ConvertDate(CalDate)
                ' Moves forward a day at a time from CalDate until the last installment's rounded
                ' delay grows past the months just charged, for example when its leftover days go
                ' from 14 to 15. The day before that is the last day the same total applies.
                Do
                    caldt = DateAdd("d", 1, caldt)
                    gap = MyDateDiff(Format(caldt, "dd/MM/yyyy"), Format(duedt, "dd/MM/yyyy"))
                    gapyears = CLng(gap.years)
                    gapmonths = CLng(gap.months)
                    gapdays = CLng(gap.days)
                    totalmonths = (gapyears * 12 + gapmonths) + IIf(gapdays > 14, 1, 0)
                Loop While totalmonths <= lastmonths
                fee.ValidUpto = DateAdd("d", -1, caldt)
            Else
                ' Inside the grace period a single installment is due with no fee. The quote holds
                ' until the grace period ends: 30 days after the due date for non-monthly modes,
                ' and 15 days for "M" and "E".
                inst = 1
                fee.InstallmentsPaid = inst
                fee.LateFee_val = 0
                fee.Total = Math.Round(Val(PremAmt), 0)
                If Mode <> "M" And Mode <> "E" Then
                    fee.ValidUpto = DateAdd("d", 30, duedt)
                ElseIf Mode = "M" Or Mode = "E" Then
                    fee.ValidUpto = DateAdd("d", 15, duedt)
                End If
            End If
            NEWLATEFEE = fee
        Catch ex As Exception
        End Try
    End Function

    Public Structure generalerror
        Public iserror As Boolean
        Public errormsg As String
    End Structure
    ''' <summary>
    ''' Replaces each character with the one whose code is its own code XOR 77. XORing twice gives
    ''' back the original, so the same call encodes a value before SaveSetting or readwrite and
    ''' decodes it after reading.
    ''' </summary>
    Public Function XORStr(ByVal p_str As String) As String
        Dim l_str As String = ""
        Dim l_nPos As Integer
        Dim l_strEnc As String = ""
        Dim l_nChar As Integer
        Dim nSPos As Integer = 1
        Dim nEPos As Integer = Len(p_str)

        For l_nPos = nSPos To nEPos
            l_nChar = Asc(Mid$(p_str, l_nPos, 1)) Xor 77
            l_strEnc = l_strEnc & Chr(l_nChar)
        Next

        Return l_strEnc
    End Function

#End Region


#Region "PInvoke declarations"

    Private Declare Function GetWindowsDirectory Lib "kernel32.dll" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Long) As Long
    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Long
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Long

    Private Const GENERIC_WRITE As Integer = &H40000000
    Private Const GENERIC_READ As Integer = &H80000000
    Private Const FILE_SHARE_READ As Integer = &H1
    Private Const FILE_SHARE_WRITE As Integer = &H2
    Private Const OPEN_EXISTING As Integer = 3
    Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Private Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Long, ByVal dwShareMode As Long, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Long, ByVal dwFlagsAndAttributes As Long, ByVal hTemplateFile As Long) As Long
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Long) As Long

#End Region


    ''' <summary>
    ''' Base directory of the running application; settings.ini is read and written there.
    ''' </summary>
    Public Function GetAppPath() As String
        Return AppDomain.CurrentDomain.BaseDirectory

    End Function

    ''' <summary>
    ''' Gives the form's MDI client area the form's own BackColor. For any other child control the
    ''' cast fails, and that InvalidCastException is caught so the control is skipped.
    ''' </summary>
    Sub setbackcolor(ByRef obj)
        For Each ctl As Control In obj.Controls
            Try
                CType(ctl, MdiClient).BackColor = obj.BackColor
            Catch ex As InvalidCastException
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Turns the password into a string of its decimal character codes ("AB" becomes "6566"). Each
    ''' text character is then XORed with the code of the next digit in that string, wrapping to the
    ''' start, and written as two hex digits. With password "A" the key string is "65", so "a" (97)
    ''' XOR "6" (54) gives 87, written "57". The output is twice the length of Strg. An empty Strg
    ''' returns Nothing, and an empty Password with non-empty text makes Asc fail on an empty
    ''' string.
    ''' </summary>
    Public Function EncryptINI(ByVal Strg As String, ByVal Password As String) As String
        Dim keycodes, encrypted As Object
        Dim keychar, textchar, xorchar As Long
        Dim hexval As Object
        Dim pos As Long
        Dim keypos As Long = 1
        For pos = 1 To Len(Password)
            keycodes = keycodes & Asc(Mid(Password, pos, 1))
        Next
        For pos = 1 To Len(Strg)
            keychar = Asc(Mid(keycodes, keypos, 1))
            keypos += 1
            If keypos > Len(keycodes) Then keypos = 1
            textchar = Asc(Mid(Strg, pos, 1))
            xorchar = keychar Xor textchar
            hexval = Hex(xorchar)
            If Len(hexval) < 2 Then hexval = "0" + hexval
            encrypted = encrypted + hexval
        Next
        Return encrypted
    End Function
#Region "Security"

#Region "Trial"

    ''' <summary>
    ''' Keeps a trial run count in two places, the registry value Trial/Times and the file mscomct1
    ''' in the Windows directory, and leaves it in Times; isdec True uses up one run. The two copies
    ''' must agree: if either is present alone, either decodes to "0", or they differ, the result is
    ''' Times = 0. A missing Trial/Key is generated first. When the file mscomct9 exists and the
    ''' stored key decodes to "Jordan", the key in that file is looked up in InvUserCodes; an
    ''' unlisted key makes the sub return at once, while a listed one ends the program.
    ''' </summary>
    Public Sub checktrial(Optional ByVal isdec As Boolean = False)
        'check if aplication is trial or not
        If GetSetting(My.Application.Info.Title, "Trial", "Key", "Jordan") = "Jordan" Then
            'not validated for trial then
            'generate a key and verify it
            Do
                ' The key is stored encoded and read straight back decoded. The loop retries until
                ' a generated key passes VerifyKey, so a key containing the letter W is thrown
                ' away.
                SaveSetting(My.Application.Info.Title, "Trial", "Key", XORStr(GenerateRandomKey))
                Key = XORStr(GetSetting(My.Application.Info.Title, "Trial", "Key", ""))
            Loop Until VerifyKey(Key)
        Else
            If (FileIO.FileSystem.FileExists(GetTheWindowsDirectory + "\mscomct9") And XORStr(GetSetting(My.Application.Info.Title, "Trial", "Key", "")) = "Jordan") = True Then
                Key = CStr(readwrite("r", GetTheWindowsDirectory + "\mscomct9"))
                Key = XORStr(Key)
                If IsInvUserCode(Key) = False Then
                    'update key generated for an old user is accepted
                    Exit Sub
                Else
                    MsgBox("Update authentication failed." & vbCrLf & _
                           "Please contact your software vendor.", vbCritical, Company)
                    End
                End If
            End If
        End If

        ' Key is reloaded from the registry and decoded again here, whichever branch ran above.
        Key = XORStr(GetSetting(My.Application.Info.Title, "Trial", "Key", ""))

        ' The default "Jordan" only signals that the Times setting is absent. The two tests catch
        ' the file existing without the setting, and the setting existing without the file.
        If (FileIO.FileSystem.FileExists(GetTheWindowsDirectory + "\mscomct1") And GetSetting(My.Application.Info.Title, "Trial", "Times", "Jordan") = "Jordan") = True Then
            Times = 0
            Exit Sub
        ElseIf Not FileIO.FileSystem.FileExists(GetTheWindowsDirectory + "\mscomct1") And GetSetting(My.Application.Info.Title, "Trial", "Times", "Jordan") <> "Jordan" Then
            Times = 0
            Exit Sub
        End If


        Dim sTimes, sxTimes As String

        sTimes = ""
        sxTimes = ""
        If Not FileIO.FileSystem.FileExists(GetTheWindowsDirectory + "\mscomct1") Then
            Dim tstr As String
            ' On the first run, 10 is written encoded to both the file and the registry. This call
            ' returns 10 without using up a run, even when isdec is True.
            tstr = "10"
            sTimes = XORStr(tstr)
            sxTimes = XORStr(tstr)
            readwrite("w", GetTheWindowsDirectory + "\mscomct1", sTimes)
            SaveSetting(My.Application.Info.Title, "Trial", "Times", sxTimes)
            Times = 10
        Else
            'check if file has been edited or not(written in samecomputer)
            'check both save setting and file save setting
            'if both are proper  then reduce times and write times down
            Dim x As String = ""
            x = CStr(readwrite("r", GetTheWindowsDirectory + "\mscomct1"))
            sTimes = XORStr(x)

            Dim y As String = GetSetting(My.Application.Info.Title, "Trial", "Times", "")
            sxTimes = XORStr(y)

            ' The copies are compared after decoding. Once either copy reads "0", no further run
            ' is granted.
            If sTimes = "0" Or sxTimes = "0" Or sTimes <> sxTimes Then
                Times = 0
                Exit Sub
            End If

            Dim lTimes As String
            If isdec = True Then
                ' Str puts a leading space before a positive number, and Trim removes it so that
                ' "9" is written rather than " 9". With isdec, "10" becomes "9".
                lTimes = Trim(Str(Val(sTimes) - 1))
            Else
                lTimes = Trim(Str(Val(sTimes)))
            End If


            ' A count above 10, the value first written, is treated like a used-up trial.
            If CDbl(lTimes) > 10 Then
                Times = 0
                Exit Sub
            End If

            If isdec = False Then
                ' Without isdec the count is read again from the file; it equals sTimes, since the
                ' two copies matched above.
                lTimes = XORStr(CStr(readwrite("r", GetTheWindowsDirectory + "\mscomct1")))

            Else
                readwrite("w", GetTheWindowsDirectory + "\mscomct1", XORStr(lTimes))
            End If

            ' Both copies are rewritten with the same encoded count so that the next call finds
            ' them in agreement.
            SaveSetting(My.Application.Info.Title, "Trial", "Times", XORStr(lTimes))

            Times = Val(lTimes)
        End If
    End Sub

    ''' <summary>
    ''' Builds five groups of five characters joined by "-", 29 characters in all. Each character is
    ''' an even choice between a digit (codes 48 to 57) and an uppercase letter (codes 65 to 90),
    ''' then uniform within that set. Randomize reseeds from the system timer before each character.
    ''' </summary>
    Public Function GenerateRandomKey() As String
        'Generates random keys
        Dim n, p As Long
        Dim sstr(4) As String, i, j As Long

        i = 0
        For i = 0 To 4
            j = 0
            For j = 0 To 4
                Randomize()
                If (j > -1 And j <= 4) Then
                    p = CLng(Int(2 * Rnd() + 1))
                Else
                    p = 2
                End If
                Select Case p
                    Case 1
                        n = CLng(Int((57 - 48 + 1) * Rnd() + 48))
                    Case 2
                        n = CLng(Int((90 - 65 + 1) * Rnd() + 65))
                End Select
                sstr(i) = sstr(i) & Chr(n)
            Next
        Next
        GenerateRandomKey = Join(sstr, "-")
    End Function

    ''' <summary>
    ''' Accepts a 29-character key which, once dashes are removed, contains only digits and
    ''' uppercase letters other than W (code 87). Dash positions are not checked, so 29 such
    ''' characters with no dashes at all also pass.
    ''' </summary>
    Public Function VerifyKey(ByVal Key As String) As Boolean
        'Verifies the claim code
        'True is entered key is VALID
        'False is entered key is INVALID

        VerifyKey = True

        If Len(Key) <> 29 Then
            VerifyKey = False
            Exit Function
        End If

        Dim C As Long, l As Long

        Key = Replace(Key, "-", "")

        For l = 1 To Len(Key)
            C = Asc(Mid(Key, l, 1))
            If ((C >= 48) And (C <= 57)) Or ((C >= 65) And (C <= 90)) Then
                If C = 87 Then
                    VerifyKey = False
                    Exit Function
                End If
            Else
                VerifyKey = False
                Exit Function
            End If
        Next

    End Function

    'Invalid claim codes for old updates
    Public InvUserCodes() As String

    ''' <summary>
    ''' Compares with dashes removed and case ignored, so "ab-cd" matches "ABCD". InvUserCodes must
    ''' hold an array, because LBound on Nothing throws.
    ''' </summary>
    Public Function IsInvUserCode(ByVal UserCode As String) As Boolean
        IsInvUserCode = False
        Dim i As Long
        For i = LBound(InvUserCodes) To UBound(InvUserCodes)
            If UCase(Replace(UserCode, "-", "")) = UCase(Replace(InvUserCodes(i), "-", "")) Then
                IsInvUserCode = True
                Exit For
            End If
        Next
    End Function

    Public Sub GetInvUserCodes()
    End Sub

    ''' <summary>
    ''' Fills a 250-character buffer through the Windows API and keeps as many characters as the
    ''' call reports. An exception returns Nothing.
    ''' </summary>
    Public Function GetTheWindowsDirectory() As String
        Try
            Dim sShort As String
            Dim Length As Long
            Dim Buffer As String
            Buffer = Space(250)
            Length = GetWindowsDirectory(Buffer, 250)
            sShort = Left(Buffer, Length)
            Return sShort
        Catch ex As Exception
        End Try
    End Function

#End Region


#End Region

    ''' <summary>
    ''' Runs left, as set by checktrial. It is 0 whenever the trial copies are missing, inconsistent
    ''' or used up.
    ''' </summary>
    Public Times As Integer

    ''' <summary>
    ''' Mode "r" reads lines and joins them without separators until an empty line or the end of the
    ''' file, so a file holding "abc" and a newline yields "abc". Mode "w" replaces the file with
    ''' value and a newline. Any other mode returns Nothing. In mode "r", a missing file throws from
    ''' the StreamReader constructor.
    ''' </summary>
    Public Function readwrite(ByVal mode As String, ByVal filename As String, Optional ByVal value As String = "")
        If mode = "r" Then
            Dim a As System.IO.StreamReader
            Dim b As String
            a = New System.IO.StreamReader(filename)
            Dim x As String = a.ReadLine
            b = x
            Do While x <> ""
                x = a.ReadLine
                b &= x
            Loop
            readwrite = b
            a.Close()
        ElseIf mode = "w" Then
            Dim a As New System.IO.StreamWriter(filename)
            a.WriteLine(value)
            a.Close()
        End If
    End Function

    ''' <summary>
    ''' Replaces the file's contents rather than appending, so only the latest error is kept. The
    ''' Date and Time lines both hold the full current local timestamp.
    ''' </summary>
    Public Sub logerror(ByVal filename As String, ByVal obj As ErrObject)
        Dim wr As System.IO.StreamWriter
        wr = New System.IO.StreamWriter(filename)
        wr.WriteLine("Date :" & Date.Now)
        wr.WriteLine("Time :" & Date.Now.ToLocalTime)
        wr.WriteLine("Source :" & obj.Source)
        wr.Close()
    End Sub

    ''' <summary>
    ''' Sets the current user's short date pattern to dd/MM/yyyy, the same layout that IsDDMMYYYY
    ''' and ConvertDate read. The setting is per user, so every program run by that user sees it.
    ''' </summary>
    Public Sub SetDateFormat()
        Registry.SetValue("HKEY_CURRENT_USER\Control Panel\International", _
                                      "sShortDate", "dd/MM/yyyy")
    End Sub

    ''' <summary>
    ''' Parses NumberList into NumberRows, then writes the message into Column4 of every row in
    ''' obj.grdmobilelist and clears Column3. Template ids 9, 18, 19, 28, 29 and 30 get showmes
    ''' alone; for other ids, demosig is appended, but only when usertemplate is False.
    ''' templateid_val is text compared with numbers, so an empty or non-numeric value throws and
    ''' the empty Catch leaves the grid untouched.
    ''' </summary>
    Public Sub getnewmergemsg(ByRef obj As Object, ByVal showmes As String)
        Dim innercount As New DataSet
        Dim firstrowcount As New DataSet
        Dim merge2(,) As String
        Dim c1 As Integer = 0
        Dim s As New AgentUtilities
        Dim rn As Integer = 0
        Dim strmerge As New DataSet
        Dim i As Integer
        Try
            NumberList = NumberList.TrimEnd("!")
            NumberRows = spilturl(NumberList)
            If templateid_val = 9 Or templateid_val = 18 Or templateid_val = 19 Or templateid_val = 28 Or templateid_val = 29 Or templateid_val = 30 Then
                Dim i1 As Integer = 0
                Dim RowCount As Integer = obj.grdmobilelist.rows.count - 1
                For i = i1 To RowCount
                    obj.grdmobilelist.rows(i).cells("Column4").value = showmes
                    obj.grdmobilelist.rows(i).cells("Column3").value = ""
                Next
            ElseIf usertemplate = False Then
                Dim i1 As Integer = 0
                Dim RowCount As Integer = obj.grdmobilelist.rows.count - 1
                For i = i1 To RowCount
                    obj.grdmobilelist.rows(i).cells("Column4").value = showmes & demosig
                    obj.grdmobilelist.rows(i).cells("Column3").value = ""
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns "a~b~c!d~e~f" into a 2×3 array, with one row per "!" piece and one column per "~"
    ''' field. A row with fewer fields leaves the rest as Nothing. A row with more than three fields
    ''' runs past column 2, and the swallowed exception makes the function return Nothing.
    ''' </summary>
    Public Function spilturl(ByVal arr As String)
        Try
            Dim splitu() As String
            Dim u2() As String
            Dim uarr(,) As String = Nothing
            splitu = arr.Split("!")
            ReDim uarr(UBound(splitu), 2)
            For i As Integer = 0 To UBound(splitu)
                u2 = splitu(i).Split("~")
                For j As Integer = 0 To UBound(u2)
                    uarr(i, j) = u2(j)
                Next
            Next
            Return uarr
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Loads the send-message form inside frmmain.pnp. It refills grdmobilelist from arr, skipping
    ''' each row index listed in lstr and each row whose number fails ValidateMobile. It also sets
    ''' txtmessage, disables btnimport, Button1 and btnadd, and enables and checks rdcustom only
    ''' when iscustom is True. A second pass writes the count of added rows to lblrecords, as in "12
    ''' Records". arr needs at least four columns, since column 3 is read.
    ''' </summary>
    Public Sub setgrid(ByVal arr(,) As String, ByVal message As String, ByVal lstr As String)

        Try
            Dim rowcount As Integer
            Dim cs As New AgentUtilities
            Dim str() As String = lstr.Split(",")
            For Each ctl As Control In frmmain.pnp.Controls
                If ctl.Name = "frmsendmsg" Then
                    For Each ctl2 As Control In ctl.Controls
                        If ctl2.Name = "grdmobilelist" Then
                            If ctl2.GetType Is GetType(System.Windows.Forms.DataGridView) Then
                                Dim grid As DataGridView = CType(ctl2, DataGridView)
                                grid.Rows.Clear()
                                ' lstr uses removeduplicates' format, so "2,5," skips rows 2 and
                                ' 5. Empty pieces are ignored, but a non-numeric piece has Val 0
                                ' and skips row 0.
                                For i As Integer = 0 To UBound(arr)
                                    If Not str Is Nothing Then
                                        For j As Integer = 0 To UBound(str)
                                            If str(j) <> "" Then
                                                If i = Val(str(j)) Then GoTo nex
                                            End If
                                        Next
                                    End If
                                    If cs.ValidateMobile(cs.SuggestMobile(arr(i, 0))) = True Then
                                        ' rowcount indexes the row just added. This works because
                                        ' the grid was cleared above and Rows.Add appends at the
                                        ' end.
                                        grid.Rows.Add()
                                        ' Grid cells take the array fields in this order: cell 1
                                        ' gets field 0 with leading spaces removed, cell 3 gets
                                        ' field 3, cell 4 gets field 1 and cell 5 gets field 2.
                                        grid.Rows(rowcount).Cells(1).Value = (arr(i, 0)).TrimStart(" ")
                                        grid.Rows(rowcount).Cells(3).Value = arr(i, 3)
                                        grid.Rows(rowcount).Cells(4).Value = arr(i, 1)
                                        grid.Rows(rowcount).Cells(5).Value = arr(i, 2)
                                        rowcount += 1
                                    End If
nex:
                                Next
                            End If
                        ElseIf ctl2.Name = "txtmessage" Then
                            If ctl2.GetType Is GetType(System.Windows.Forms.TextBox) Then
                                Dim t1 As TextBox = CType(ctl2, TextBox)
                                t1.Text = message
                            End If
                        ElseIf ctl2.Name = "btnimport" Then
                            If ctl2.GetType Is GetType(System.Windows.Forms.Button) Then
                                Dim btn1 As Button = CType(ctl2, Button)
                                btn1.Enabled = False
                            End If
                        ElseIf ctl2.Name = "Button1" Then
                            If ctl2.GetType Is GetType(System.Windows.Forms.Button) Then
                                Dim btn1 As Button = CType(ctl2, Button)
                                btn1.Enabled = False
                            End If
                        ElseIf ctl2.Name = "btnadd" Then
                            If ctl2.GetType Is GetType(System.Windows.Forms.Button) Then
                                Dim btn2 As Button = CType(ctl2, Button)
                                btn2.Enabled = False
                            End If
                        ElseIf ctl2.Name = "GroupBox1" Then
                        ElseIf ctl2.Name = "GroupBox2" Then
                            For Each ctl3 As Control In ctl2.Controls
                                If ctl3.Name = "rdcustom" Then
                                    Dim radio As RadioButton = CType(ctl3, RadioButton)
                                    If iscustom = True Then
                                        radio.Enabled = True
                                        radio.Checked = True
                                    Else
                                        radio.Enabled = False
                                        radio.Checked = False
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            For Each ctl As Control In frmmain.pnp.Controls
                If ctl.Name = "frmsendmsg" Then
                    For Each ctl2 As Control In ctl.Controls
                        If ctl2.Name = "lblrecords" Then
                            If ctl2.GetType Is GetType(System.Windows.Forms.Label) Then
                                Dim lbl As Label = CType(ctl2, Label)
                                lbl.Text = rowcount.ToString & " Records"
                            End If
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scales every top-level control of obj by finalratio, except panels named pnp or pnp2, and
    ''' gives each a Verdana font of size cfont. It descends into nested panels up to two levels and
    ''' into group boxes up to three. Positions are multiplied in place, so a second call scales
    ''' again: 1.25 applied twice turns 100 into 156. CInt rounds each result to the nearest
    ''' integer.
    ''' </summary>
    Public Sub resizeform(ByRef obj)
        Try
            For Each panel As System.Windows.Forms.Control In obj.Controls()
                If TypeOf panel Is System.Windows.Forms.Panel Then
                    ' These two panels and their contents keep their size and font.
                    If panel.Name = "pnp" Or panel.Name = "pnp2" Then
                        Continue For
                    End If
                    panel.Top = CInt((panel.Top * finalratio)) 'scaled by the global screen ratio
                    panel.Left = CInt((panel.Left * finalratio))
                    panel.Height = CInt((panel.Height * finalratio))
                    panel.Width = CInt((panel.Width * finalratio))
                    panel.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                    For Each panelctls As Control In panel.Controls
                        If TypeOf panelctls Is Panel Then
                            For Each panelctls2 As Control In panelctls.Controls
                                panelctls2.Top = CInt((panelctls2.Top * finalratio))
                                panelctls2.Left = CInt((panelctls2.Left * finalratio))
                                panelctls2.Height = CInt((panelctls2.Height * finalratio))
                                panelctls2.Width = CInt((panelctls2.Width * finalratio))
                                panelctls2.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                            Next
                        Else
                            panelctls.Top = CInt((panelctls.Top * finalratio))
                            panelctls.Left = CInt((panelctls.Left * finalratio))
                            panelctls.Height = CInt((panelctls.Height * finalratio))
                            panelctls.Width = CInt((panelctls.Width * finalratio))
                            panelctls.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                        End If
                    Next
                ElseIf TypeOf panel Is System.Windows.Forms.GroupBox Then
                    panel.Top = CInt((panel.Top * finalratio))
                    panel.Left = CInt((panel.Left * finalratio))
                    panel.Height = CInt((panel.Height * finalratio))
                    panel.Width = CInt((panel.Width * finalratio))
                    panel.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                    For Each panelctls As Control In panel.Controls
                        If TypeOf panelctls Is GroupBox Then
                            panelctls.Top = CInt((panelctls.Top * finalratio))
                            panelctls.Left = CInt((panelctls.Left * finalratio))
                            panelctls.Height = CInt((panelctls.Height * finalratio))
                            panelctls.Width = CInt((panelctls.Width * finalratio))
                            panelctls.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                            For Each panelctls2 As Control In panelctls.Controls
                                panelctls2.Top = CInt((panelctls2.Top * finalratio))
                                panelctls2.Left = CInt((panelctls2.Left * finalratio))
                                panelctls2.Height = CInt((panelctls2.Height * finalratio))
                                panelctls2.Width = CInt((panelctls2.Width * finalratio))
                                panelctls2.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                            Next
                        ElseIf TypeOf panelctls Is Panel Then
                            panelctls.Top = CInt((panelctls.Top * finalratio))
                            panelctls.Left = CInt((panelctls.Left * finalratio))
                            panelctls.Height = CInt((panelctls.Height * finalratio))
                            panelctls.Width = CInt((panelctls.Width * finalratio))
                            panelctls.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                            For Each panelctls2 As Control In panelctls.Controls
                                If TypeOf panelctls2 Is Panel Then
                                    panelctls2.Top = CInt((panelctls2.Top * finalratio))
                                    panelctls2.Left = CInt((panelctls2.Left * finalratio))
                                    panelctls2.Height = CInt((panelctls2.Height * finalratio))
                                    panelctls2.Width = CInt((panelctls2.Width * finalratio))
                                    panelctls2.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                                    For Each panelctls3 As Control In panelctls2.Controls()
                                        panelctls3.Top = CInt((panelctls3.Top * finalratio))
                                        panelctls3.Left = CInt((panelctls3.Left * finalratio))
                                        panelctls3.Height = CInt((panelctls3.Height * finalratio))
                                        panelctls3.Width = CInt((panelctls3.Width * finalratio))
                                        panelctls3.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                                    Next
                                Else
                                    panelctls2.Top = CInt((panelctls2.Top * finalratio))
                                    panelctls2.Left = CInt((panelctls2.Left * finalratio))
                                    panelctls2.Height = CInt((panelctls2.Height * finalratio))
                                    panelctls2.Width = CInt((panelctls2.Width * finalratio))
                                    panelctls2.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                                End If
                            Next
                        Else
                            panelctls.Top = CInt((panelctls.Top * finalratio))
                            panelctls.Left = CInt((panelctls.Left * finalratio))
                            panelctls.Height = CInt((panelctls.Height * finalratio))
                            panelctls.Width = CInt((panelctls.Width * finalratio))
                            panelctls.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                        End If
                    Next
                Else
                    panel.Top = CInt((panel.Top * finalratio))
                    panel.Left = CInt((panel.Left * finalratio))
                    panel.Height = CInt((panel.Height * finalratio))
                    panel.Width = CInt((panel.Width * finalratio))
                    panel.Font = New Drawing.Font("Verdana", cfont, FontStyle.Regular)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The fields are Object. NEWLATEFEE stores a Date in ValidUpto, an Integer count in
    ''' InstallmentsPaid, and whole-number Doubles in LateFee_val and Total.
    ''' </summary>
    Public Structure LATEFEE
        Dim ValidUpto, InstallmentsPaid, LateFee_val, Total As Object
    End Structure
    ''' <summary>
    ''' Filled by MyDateDiff with whole-unit counts only.
    ''' </summary>
    Public Structure DateDifference
        Dim years As Double
        Dim months As Double
        Dim days As Double
    End Structure
    ''' <summary>
    ''' Returns, as a comma-terminated list, the indices of later rows that repeat an earlier row's
    ''' number (column 0) and message (column 1). This is the form setgrid takes in lstr: if rows 0,
    ''' 2 and 3 match, the result is "2,3,". Blank numbers and the placeholder message never count
    ''' as duplicates.
    ''' </summary>
    Public Function removeduplicates(ByVal arr(,) As String)
        Try
            Dim count As Integer = 0
            Dim s As Boolean = False, n As String = ""
            For i As Integer = 0 To UBound(arr)
                For j As Integer = i + 1 To UBound(arr)
                    If arr(i, 0) <> "" And arr(j, 0) <> "" Then
                        If arr(i, 0) = arr(j, 0) Then
                            If arr(i, 1) <> "<Type your custom message here>" And arr(j, 1) <> "<Type your custom message here>" Then
                                If arr(i, 1) = arr(j, 1) Then
                                    ' Putting "," in front of n makes the search match whole
                                    ' entries only, so index 2 is not mistaken for part of "12,".
                                    ' Each index is added once.
                                    n = IIf(InStr("," & n, "," & j.ToString & ",", CompareMethod.Text) <> 0, n & "", n & j.ToString & ",")
                                End If
                            End If
                        End If
                    End If
                Next
            Next

            Return n
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Takes the 1st of the following month and steps back a day. DateSerial rolls month 13 into
    ''' January of the next year, so any December date gives the last day of December. Returns an
    ''' Object holding a Date, or Nothing on an exception.
    ''' </summary>
    Public Function MonthLastDay(ByVal dCurrDate As Date)
        Dim tColDate As Date

        Try
            MonthLastDay = Nothing
            tColDate = DateSerial(CInt(Format(dCurrDate, "yyyy")), CInt(Format(dCurrDate, "MM")) + 1, 1)
            MonthLastDay = DateAdd("d", -1, tColDate)
        Catch ex As Exception
        End Try
    End Function
#Region "FTP"

    ''' <summary>
    ''' Root directory listing, filled by uploadfile.
    ''' </summary>
    Public filesOnly As FTPdirectory
    Private fuq As FTPclient
    ''' <summary>
    ''' Filled by getftpdetails and read by uploadfile; empty until a fetch succeeds.
    ''' </summary>
    Private hostname As String = "", userid As String = "", pwd As String = ""

    Public Function getftpdetails() As Boolean
        Dim reg As AgentUtilities
        Try
            reg = New AgentUtilities
            Response = reg.RunWebFunction2("https://www.settingsonline.example/mis/SettingFileOnline.aspx?UserCode=" & strUserCode & "&sync=SettingFile", False)
            If InStr(Response, "True") <> 0 Then
                hostname = "ftp://" & Response.Split("~")(1)
                userid = Response.Split("~")(2)
                pwd = Response.Split("~")(3)
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
#Region "INI data"
    ''' <summary>
    ''' One Object per settings.ini key; any field that a read did not fill stays Nothing.
    ''' </summary>
    Public Structure getini
        Dim version, name, add1, add2, add3, city, pincode, state, sex, dol, phone, mob, sid, email, usercode, regcode, agcode As Object
    End Structure

    ''' <summary>
    ''' Reads each key from settings.ini in the application folder. On Error with Resume Next moves
    ''' on after a failing read, leaving that field as Nothing.
    ''' </summary>
    Public Function GetSettings() As getini
        On Error GoTo err
        GetSettings.version = regis.ReadINI("SETTINGS", "Application Version", GetAppPath() & "\settings.ini")
        GetSettings.name = regis.ReadINI("SETTINGS", "Name", GetAppPath() & "\settings.ini")
        GetSettings.add1 = regis.ReadINI("SETTINGS", "Address1", GetAppPath() & "\settings.ini")
        GetSettings.add2 = regis.ReadINI("SETTINGS", "Address2", GetAppPath() & "\settings.ini")
        GetSettings.add3 = regis.ReadINI("SETTINGS", "Address3", GetAppPath() & "\settings.ini")
        GetSettings.city = regis.ReadINI("SETTINGS", "City", GetAppPath() & "\settings.ini")
        GetSettings.pincode = regis.ReadINI("SETTINGS", "PinCode", GetAppPath() & "\settings.ini")
        GetSettings.state = regis.ReadINI("SETTINGS", "State", GetAppPath() & "\settings.ini")
        GetSettings.sex = regis.ReadINI("SETTINGS", "Sex", GetAppPath() & "\settings.ini")
        GetSettings.dol = regis.ReadINI("SETTINGS", "DOL", GetAppPath() & "\settings.ini")
        GetSettings.phone = regis.ReadINI("SETTINGS", "Tel", GetAppPath() & "\settings.ini")
        GetSettings.mob = regis.ReadINI("SETTINGS", "Mobile", GetAppPath() & "\settings.ini")
        GetSettings.sid = regis.ReadINI("SETTINGS", "SenderID", GetAppPath() & "\settings.ini")
        GetSettings.email = regis.ReadINI("SETTINGS", "EMail", GetAppPath() & "\settings.ini")
        GetSettings.usercode = regis.ReadINI("SETTINGS", "UserCode", GetAppPath() & "\settings.ini")
        GetSettings.regcode = regis.ReadINI("SETTINGS", "RegCode", GetAppPath() & "\settings.ini")
        GetSettings.agcode = regis.ReadINI("SETTINGS", "Agcode", GetAppPath() & "\settings.ini")
        Exit Function
err:
        Resume Next
    End Function
    ''' <summary>
    ''' Writes each key to settings.ini in the application folder. Appending "" turns a Nothing
    ''' argument into an empty string for the first fifteen keys, while RegCode, Zone, Division,
    ''' Branch and AGCODE pass their values as given. GetSettings does not read Zone, Division or
    ''' Branch back.
    ''' </summary>
    Public Sub SaveSettings(ByVal version As String, ByVal name As String, ByVal add1 As String, ByVal add2 As String, ByVal add3 As String, ByVal city As String, ByVal pincode As String, ByVal state As String, ByVal sex As String, ByVal dol As String, ByVal phn As String, ByVal mob As String, ByVal email As String, ByVal usercode As String, ByVal regcode As String, ByVal sid As String, ByVal zone As String, ByVal division As String, ByVal branch As String, ByVal agcode As String)
        On Error GoTo err
        regis.WriteINI("SETTINGS", "Application Version", version & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "Name", name & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "Address1", add1 & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "Address2", add2 & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "Address3", add3 & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "City", city & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "PinCode", pincode & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "State", state & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "Sex", sex & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "DOL", dol & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "Tel", phn & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "Mobile", mob & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "EMail", email & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "SenderID", sid & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "UserCode", usercode & "", GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "RegCode", regcode, GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "Zone", zone, GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "Division", division, GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "Branch", branch, GetAppPath() & "\settings.ini")
        regis.WriteINI("SETTINGS", "AGCODE", agcode, GetAppPath() & "\settings.ini")
        Exit Sub
err:
        Resume Next
    End Sub
    ''' <summary>
    ''' Reads only the personal fields from the INI file at the given path. Version, sender id, user
    ''' code and registration code are not read.
    ''' </summary>
    Public Function ReadSettings(ByVal path As String) As getini
        On Error GoTo err
        Dim u As New getini
        u.name = regis.ReadINI("SETTINGS", "Name", path)
        u.add1 = regis.ReadINI("SETTINGS", "Address1", path)
        u.add2 = regis.ReadINI("SETTINGS", "Address2", path)
        u.add3 = regis.ReadINI("SETTINGS", "Address3", path)
        u.city = regis.ReadINI("SETTINGS", "City", path)
        u.pincode = regis.ReadINI("SETTINGS", "PinCode", path)
        u.state = regis.ReadINI("SETTINGS", "State", path)
        u.sex = regis.ReadINI("SETTINGS", "Sex", path)
        u.dol = regis.ReadINI("SETTINGS", "DOL", path)
        u.phone = regis.ReadINI("SETTINGS", "Tel", path)
        u.mob = regis.ReadINI("SETTINGS", "Mobile", path)
        u.email = regis.ReadINI("SETTINGS", "EMail", path)
        u.agcode = regis.ReadINI("SETTINGS", "Agcode", path)
        ReadSettings = u
err:
        Resume Next
    End Function
    ''' <summary>
    ''' Uploads only after the FTP details are fetched. Errors are swallowed, so the caller cannot
    ''' tell whether the upload happened.
    ''' </summary>
    Public Sub uploadseting()
        Try
            If getftpdetails() = True Then
                uploadfile()
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The file is stored in the FTP root as &lt;USERCODE&gt;.ini, with spaces removed from the
    ''' code. Any exception here skips the upload.
    ''' </summary>
    Public Sub uploadfile()
        Dim uploadfilename As String
        Try
            ' With no connection, or no settings.ini, nothing is uploaded and no error is raised.
            If InternetCS.IsConnectedToInternet Then
                If FileIO.FileSystem.FileExists(GetAppPath() & "\settings.ini") Then
                    fuq = New FTPclient(hostname, userid, pwd)
                    filesOnly = fuq.ListDirectoryDetail("/").GetFiles("web")
                    ' The target name comes from the file's own USERCODE key, not from
                    ' strUserCode.
                    uploadfilename = regis.ReadINI("SETTINGS", "USERCODE", GetAppPath() & "\settings.ini").Replace(" ", "")
                    fuq.Upload(GetAppPath() & "\settings.ini", "/" & uploadfilename & ".ini")
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Reports connectivity through the wininet call InternetGetConnectedState; the connection-type
    ''' flags it returns are discarded.
    ''' </summary>
    Public Class InternetCS
        <Runtime.InteropServices.DllImport("wininet.dll")> _
        Private Shared Function InternetGetConnectedState(ByRef Description As Integer, ByVal ReservedValue As Integer) As Boolean
        End Function
        Public Shared Function IsConnectedToInternet() As Boolean
            Dim Desc As Integer
            Return InternetGetConnectedState(Desc, 0)
        End Function
    End Class
    ''' <summary>
    ''' Attempts the settings upload once per user. The Startup/Top flag is saved as "Y" after the
    ''' first attempt whether or not the upload succeeded, and later calls return at once.
    ''' </summary>
    Public Sub checksettingfile()

        If GetSetting("BMA", "Startup", "Top", "") = "Y" Then Exit Sub
        uploadseting()
        SaveSetting("BMA", "Startup", "Top", "Y")
    End Sub
#End Region
#Region "Registration"
    ''' <summary>
    ''' User code sent in getftpdetails' query.
    ''' </summary>
    Public strUserCode As String
    Public senderidval As String
#End Region
End Module
