' Holds the global scanning settings, the current student's identity and the running activity
' statistics, and saves them to files in appPath. Each student has a five-line options file,
' student_<id>_options.lgn, which holds the name, id, kill cycles, scan type and scan seconds in
' that order. write_student_options writes that file, and read_student_options and Student_id find
' it by scanning the options files for a matching first line. write_stats appends one activity's
' results to a text report and to a CSV file for each student id, creating each file with a header
' on first use.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Module Settings
    ''' <summary>
    ''' setScanType holds one of these, and write_stats treats any value other than STEP_SCAN as
    ''' timed scanning.
    ''' </summary>
    Public Const STEP_SCAN As Integer = 1
    Public Const TIME_SCAN As Integer = 2
    Public setScanType As Integer
    Public setScanSeconds As Double
    Public setKillCycles As Double
    Public setStudentId As Integer
    Public setStudentName As String

    Public activityName As String
    Public activityDuration As TimeSpan
    Public activityStartTime As DateTime
    Public activityEndTime As DateTime
    Public activityNumPresses As Integer
    Public activityNumWrong As Integer
    Public activityStatus As String

    ''' <summary>
    ''' Returns the id from the first options file whose first line equals the name and stops there;
    ''' with no match the function returns Integer's default, 0. setStudentName is overwritten with
    ''' each first line read, so after the call it holds the name from the last file opened.
    ''' </summary>
    Function Student_id(ByVal parm_studentname As String) As Integer
        Dim Di As New IO.DirectoryInfo(appPath)
        Dim aryFi As IO.FileInfo() = Di.GetFiles("student_*_options.lgn")
        Dim fi As IO.FileInfo
        Dim rStream As IO.StreamReader
        Dim inputRecord As String

        For Each fi In aryFi
            rStream = New IO.StreamReader(fi.FullName)
            inputRecord = rStream.ReadLine()
            setStudentName = inputRecord
            If parm_studentname = setStudentName Then
                inputRecord = rStream.ReadLine()
                Student_id = CInt(Val(inputRecord))
                rStream.Close()
                Exit For
            Else
                rStream.Close()
            End If
        Next
    End Function

    Public Sub read_student_options(ByVal parm_studentName As String)

        Dim Di As New IO.DirectoryInfo(appPath)
        Dim aryFi As IO.FileInfo() = Di.GetFiles("student_*_options.lgn")
        Dim fi As IO.FileInfo
        Dim tempStudentName As String
        Dim rStream As IO.StreamReader
        Dim inputRecord As String

        ' Unlike Student_id, this loop does not stop at a match, so if two files carry the same
        ' name the later one in GetFiles order sets the values; with no match the settings keep
        ' their old values.
        For Each fi In aryFi
            rStream = New IO.StreamReader(fi.FullName)
            inputRecord = rStream.ReadLine()
            tempStudentName = inputRecord
            If parm_studentName = tempStudentName Then

                inputRecord = rStream.ReadLine()
                ' Val skips the leading space that Str writes before a positive number, so " 42"
                ' reads back as 42.
                setStudentId = CInt(Val(inputRecord))

                inputRecord = rStream.ReadLine()
                setKillCycles = Val(inputRecord)

                inputRecord = rStream.ReadLine()
                setScanType = CInt(inputRecord)

                inputRecord = rStream.ReadLine()
                setScanSeconds = Val(inputRecord)


            End If
            rStream.Close()
        Next

    End Sub

    Public Sub write_stats()

        ' Nothing is written for student id 1111 or for an activity with no select presses, so
        ' both report files are left untouched in those cases.
        If setStudentId = 1111 Then Exit Sub
        If activityNumPresses = 0 Then Exit Sub


        '-------------------------------------------------------------------------------------
        ' write to txt file
        '-------------------------------------------------------------------------------------
        Dim outputFileName As String = appPath & "stats_" & LTrim(RTrim(Str(setStudentId))) & "_student.txt"
        Dim tempFileMode As Object
        Dim printHeader As Boolean
        ' An existing report is appended to without a header, while a new one is created and gets
        ' the header block first.
        If System.IO.File.Exists(outputFileName) Then
            tempFileMode = IO.FileMode.Append
            printHeader = False
        Else
            tempFileMode = IO.FileMode.Create
            printHeader = True
        End If

        Dim fStream As System.IO.FileStream = New System.IO.FileStream(outputFileName, tempFileMode, IO.FileAccess.Write, IO.FileShare.Write)
        Dim wStream As StreamWriter = New StreamWriter(fStream)

        If printHeader Then
            wStream.WriteLine("")
            wStream.WriteLine("(Virtual Motor Skills) Statistics for " & setStudentName)
            wStream.WriteLine("")
            wStream.WriteLine("-------------------------------------------------------------")
        End If

        wStream.WriteLine("Activity = " & activityName)

        If setScanType = STEP_SCAN Then
            wStream.WriteLine("Scanning Method = Step Scanning")
        Else
            wStream.WriteLine("Scanning Method = Timed Scanning with a " & Str(setScanSeconds) & " second interval")
        End If
        wStream.WriteLine("Activity Date = " & CStr(activityStartTime))
        ' activityEndTime must be set before this call. The duration, minutes and seconds worked
        ' out here are reused for the CSV line below, so this step has to stay ahead of that
        ' section.
        activityDuration = activityEndTime.Subtract(activityStartTime)
        Dim seconds As Integer
        Dim minutes As Integer
        ' For example, 125.4 seconds gives Int(125.4 Mod 60) = 5 seconds, and Int(125.4 / 60) =
        ' 2 minutes.
        seconds = Int(activityDuration.TotalSeconds Mod 60)
        minutes = Int(activityDuration.TotalSeconds / 60)

        wStream.WriteLine("Activity Duration = " & Str(minutes) & " minutes and " & Str(seconds) & " seconds")
        wStream.WriteLine("Activity Status =  " & activityStatus)
        wStream.WriteLine("Total Select Presses (Not Scan Presses)  =  " & Str(activityNumPresses))
        wStream.WriteLine("Erroneous Select Presses =  " & Str(activityNumWrong))

        wStream.WriteLine("-------------------------------------------------------------")

        wStream.Flush()
        wStream.Close()
        fStream.Close()


        '-------------------------------------------------------------------------------------
        ' write to csv file
        '-------------------------------------------------------------------------------------
        outputFileName = appPath & "stats_" & LTrim(RTrim(Str(setStudentId))) & "_student.csv"
        If System.IO.File.Exists(outputFileName) Then
            tempFileMode = IO.FileMode.Append
            printHeader = False
        Else
            tempFileMode = IO.FileMode.Create
            printHeader = True
        End If

        Dim fStream2 As System.IO.FileStream = New System.IO.FileStream(outputFileName, tempFileMode, IO.FileAccess.Write, IO.FileShare.Write)
        Dim wStream2 As StreamWriter = New StreamWriter(fStream2)

        If printHeader Then
            wStream2.WriteLine(",,,,,,,")
            wStream2.WriteLine(",(Virtual Motor Skills) Statistics for " & setStudentName & ",,,,,")
            wStream2.WriteLine(",,,,,,,")
            wStream2.WriteLine("Date,Activity,Scan Method,Duration,Status,Total Select Presses,Erroneous Select Presses")
        End If

        ' Fields follow the header's column order (date, activity, scan method, duration, status,
        ' total presses, wrong presses) and are joined with commas and no quoting.
        Dim statsLine As String
        statsLine = CStr(activityStartTime)
        statsLine = statsLine & "," & activityName
        If setScanType = STEP_SCAN Then
            statsLine = statsLine & ",Scanning Method = Step Scanning"
        Else
            statsLine = statsLine & ",Scanning Method = Timed Scanning with a " & Str(setScanSeconds) & " second interval"
        End If
        statsLine = statsLine & "," & Str(minutes) & " minutes and " & Str(seconds) & " seconds"

        statsLine = statsLine & "," & activityStatus

        statsLine = statsLine & "," & Str(activityNumPresses)
        statsLine = statsLine & "," & Str(activityNumWrong)


        wStream2.WriteLine(statsLine)

        wStream2.Flush()
        wStream2.Close()
        fStream2.Close()


    End Sub


    Public Sub write_student_options(ByVal parm_student_id As Integer)
        ' LTrim and RTrim strip the space Str puts before a positive number, so id 42 gives
        ' student_42_options.lgn, the pattern read_student_options and Student_id search for.
        Dim studentFileName As String = appPath & "student_" & LTrim(RTrim(Str(parm_student_id))) & "_options.lgn"
        ' The old file is deleted first because FileMode.CreateNew below throws if the file
        ' already exists.
        If System.IO.File.Exists(studentFileName) Then System.IO.File.Delete(studentFileName)

        Dim wFs As System.IO.FileStream = New System.IO.FileStream(studentFileName, IO.FileMode.CreateNew, IO.FileAccess.Write, IO.FileShare.Write)
        Dim wStream As StreamWriter = New StreamWriter(wFs)

        ' The line order here must match the order read_student_options reads in: name, id, kill
        ' cycles, scan type, scan seconds. The id comes from the parameter, while the rest come
        ' from the module's current settings.
        wStream.WriteLine(setStudentName)
        wStream.WriteLine(Str(parm_student_id))
        wStream.WriteLine(Str(setKillCycles))
        wStream.WriteLine(Str(setScanType))
        wStream.WriteLine(Str(setScanSeconds))


        wStream.Flush()
        wStream.Close()
        wFs.Close()
    End Sub


End Module
