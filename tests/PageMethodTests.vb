Imports Cylaza.Sysatro.CAS.Domain

''' <summary>The page's Save… page methods, called as the save scripts call them, on the real database.</summary>
Public Class PageMethodTests

    ''' <summary>
    ''' Each case takes its own patient from Kind.NewPatient, and every history it reads back
    ''' belongs to that patient alone.
    ''' </summary>
    <Theory, MemberData(NameOf(Kind.Nodes), MemberType:=GetType(Kind))>
    Public Sub SavedEntryIsReadBackAndSavesAgainUnchanged(ByVal Node As String)
        Dim k As Kind = Kind.All(Node), patient As String = Kind.NewPatient()
        Dim p = k.Params(patient, k.First, Kind.Stamp(DateTime.Now.AddHours(-1)))
        ' The flag is set to Y and the remarks hold an apostrophe, so the read-back below shows
        ' whether both reach the table exactly as sent.
        p(k.Flag) = "Y"
        p(k.OthersKey) = "O'Neil"
        Assert.Equal("0", k.Save(p)("STATUS"))

        ' The patient has only this entry here, so the first history row gives the FormSlno that
        ' Get needs to fetch it.
        Dim slno As String = k.History(patient).Rows(0)("FormSlno").ToString()
        Dim entry As DataRow = k.Get(slno, "").Rows(0)
        Assert.Equal("Y", entry(k.FlagColumn))
        Assert.Equal("O'Neil", entry(k.Prefix & "C_OTHERREMARKS"))
        Assert.Equal(k.First, entry(k.Prefix & "C_ACTIVITY"))
        ' For PL the entry carries the nurse's name in nr_name, and for every other kind the
        ' doctor's name in doc_name.
        If Node = "PL" Then Assert.Equal("Demo Nurse", entry("nr_name")) Else Assert.Equal("Dr. Demo Doctor", entry("doc_name"))

        ' Edit: the loaded date text goes back as it came, with the entry's serial and line.
        Dim edit = k.Params(patient, k.First, entry(k.Prefix & "D_ACTIVITYDATE").ToString(), entry("Lcn_Slno").ToString(), slno)
        ' This edit sets no flag value, so the flag reads N afterwards, and the history keeps one
        ' row because the serials make the save update the entry instead of adding one.
        Assert.Equal("0", k.Save(edit)("STATUS"))
        Assert.Equal("N", k.Get(slno, "").Rows(0)(k.FlagColumn))
        Assert.Equal(1, k.History(patient).Rows.Count)
    End Sub

    <Theory, MemberData(NameOf(Kind.Nodes), MemberType:=GetType(Kind))>
    Public Sub ActivityDateOutOfFormatOrInTheFutureIsRefused(ByVal Node As String)
        Dim k As Kind = Kind.All(Node), patient As String = Kind.NewPatient()
        ' A yyyy-MM-dd date is refused with STATUS Format, and a date two hours ahead is refused
        ' with Compare; only dates in Kind.Stamp's form and not in the future are taken.
        Assert.Equal("Format", k.Save(k.Params(patient, k.First, DateTime.Now.ToString("yyyy-MM-dd HH:mm")))("STATUS"))
        Assert.Equal("Compare", k.Save(k.Params(patient, k.First, Kind.Stamp(DateTime.Now.AddHours(2))))("STATUS"))
        ' Neither refused save leaves a history row.
        Assert.Equal(0, k.History(patient).Rows.Count)
    End Sub

    <Theory, MemberData(NameOf(Kind.Nodes), MemberType:=GetType(Kind))>
    Public Sub FollowUpDatedBeforeTheLinesEarlierEntryIsRefused(ByVal Node As String)
        Dim k As Kind = Kind.All(Node), patient As String = Kind.NewPatient()
        ' With the insertion five hours back, follow-ups can be dated both before and after it.
        Dim inserted As DateTime = DateTime.Now.AddHours(-5)
        Assert.Equal("0", k.Save(k.Params(patient, k.First, Kind.Stamp(inserted)))("STATUS"))
        Dim line As String = k.History(patient).Rows(0)("LCN_SLNO").ToString()
        ' saveAt dates a follow-up on the same line at the given number of hours after the
        ' insertion and returns its STATUS.
        Dim saveAt = Function(activity As String, hours As Double) k.Save(k.Params(patient, activity, Kind.Stamp(inserted.AddHours(hours)), line))("STATUS")

        ' Each follow-up must be later than the line's latest accepted entry. Trace: M and D at
        ' -1h fall before the insertion, M at +1h is taken, D and R at +0.5h fall before that
        ' monitoring, D at +2h is taken, R at +1.5h falls before the discontinue, and R at +3h is
        ' taken.
        Assert.Equal("Monitoring", saveAt("M", -1))
        Assert.Equal("Discontinue", saveAt("D", -1))
        Assert.Equal("0", saveAt("M", 1))
        Assert.Equal("Discontinue", saveAt("D", 0.5))
        Assert.Equal("Removal", saveAt("R", 0.5))
        Assert.Equal("0", saveAt("D", 2))
        Assert.Equal("Removal", saveAt("R", 1.5))
        Assert.Equal("0", saveAt("R", 3))
        ' Only the four accepted saves are listed, in the order they were saved.
        Assert.Equal({k.First, "M", "D", "R"}, k.History(patient).Rows.Cast(Of DataRow).Select(Function(r) k.Get(r("FormSlno").ToString(), "").Rows(0)(k.Prefix & "C_ACTIVITY").ToString()))
    End Sub

    <Theory, MemberData(NameOf(Kind.Nodes), MemberType:=GetType(Kind))>
    Public Sub FollowUpWithoutActivityDateIsSavedUndated(ByVal Node As String)
        Dim k As Kind = Kind.All(Node), patient As String = Kind.NewPatient()
        k.Save(k.Params(patient, k.First, Kind.Stamp(DateTime.Now.AddHours(-1))))
        Dim line As String = k.History(patient).Rows(0)("LCN_SLNO").ToString()
        ' A follow-up with an empty activity date is still accepted and adds a second history row.
        Assert.Equal("0", k.Save(k.Params(patient, "M", "", line))("STATUS"))
        Assert.Equal(2, k.History(patient).Rows.Count)
    End Sub

    <Theory, MemberData(NameOf(Kind.Nodes), MemberType:=GetType(Kind))>
    Public Sub SaveThatFailsAnswersWithItsErrorAndLogsIt(ByVal Node As String)
        Dim k As Kind = Kind.All(Node)
        Dim p = k.Params(Kind.NewPatient(), k.First, Kind.Stamp(DateTime.Now.AddHours(-1)))
        ' Without the remarks key the save fails, and the STATUS it returns is the exception's
        ' name.
        p.Remove(k.OthersKey)
        Dim status As String = k.Save(p)("STATUS")
        ' The log is read from App_Data/ErrorLog.txt under the test run's base directory, and must
        ' name both the page method and that exception.
        Dim log As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data", "ErrorLog.txt"))
        Assert.Contains("Method Name : " & k.Save.Method.Name & " , Exception Name: " & status & " ", log)
    End Sub

    <Fact>
    Public Sub HistoryCountTellsWhichFollowUpTheLineForbids()
        Dim k As Kind = Kind.All("UC"), patient As String = Kind.NewPatient(), bll As New LinesAndTubesCareBLL
        Dim at As DateTime = DateTime.Now.AddHours(-3)
        k.Save(k.Params(patient, "A", Kind.Stamp(at)))
        Dim line As String = k.History(patient).Rows(0)("LCN_SLNO").ToString()
        ' counts gives GetHistoryCount for M, D and R on this line, each evaluated afresh when
        ' called.
        Dim counts = Function() {"M", "D", "R"}.Select(Function(a) bll.GetHistoryCount("UC", patient, "IP" & patient, "D001", "Y", line, a)).ToArray()

        Assert.Equal({0, 0, 0}, counts())
        k.Save(k.Params(patient, "D", Kind.Stamp(at.AddHours(1)), line))
        ' After a discontinue, the M and D counts are 1 and the R count stays 0.
        Assert.Equal({1, 1, 0}, counts())
        k.Save(k.Params(patient, "R", Kind.Stamp(at.AddHours(2)), line))
        ' After a removal, M counts both the discontinue and the removal (2), D counts only the
        ' discontinue, and R only the removal.
        Assert.Equal({2, 1, 1}, counts())
        ' The same line asked about under another patient number counts nothing.
        Assert.Equal(0, bll.GetHistoryCount("UC", "another", "IP" & patient, "D001", "Y", line, "R"))
    End Sub

    <Theory, MemberData(NameOf(Kind.Nodes), MemberType:=GetType(Kind))>
    Public Sub EveryActivityOfAKindHasItsHeadings(ByVal Node As String)
        Dim bll As New LinesAndTubesCareBLL
        Dim activities As DataTable = bll.GetActivityList(Node)
        ' The activity codes come in a fixed order: the kind's first activity, then M, D and R.
        Assert.Equal({Kind.All(Node).First, "M", "D", "R"}, activities.Rows.Cast(Of DataRow).Select(Function(r) r("ActivityCode").ToString()))
        For Each activity As DataRow In activities.Rows
            Dim headings As DataTable = bll.GetLeftHeadlines(Kind.All(Node).FormText, activity("ActivityName").ToString())
            ' Every activity's form opens with the activity date heading and has at least three
            ' headings.
            Assert.Equal("Activity date and time", headings.Rows(0)("LTC_SUBDESC"))
            Assert.True(headings.Rows.Count >= 3)
        Next
    End Sub

End Class
