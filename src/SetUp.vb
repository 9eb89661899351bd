''' <summary>
''' A launcher form offering four actions: run the SetUp.exe in the Entw subfolder, run the
''' SetUp.exe in the Msde subfolder, copy Appl.Bt to a location the user picks, or quit. On load it
''' centres itself, gathers the four labels into Lbl and reads Appl.Bt into the Appl record. Of that
''' record, only AccSql is checked, to decide whether the Msde option applies. Actions start either
''' from the labels' own click handler or from form MouseDown hit-testing over the same label
''' rectangles, and both paths lead to the same steps.
''' </summary>
Public Class SetUp
    ''' <summary>
    ''' Fields follow a fixed binary layout that LoadAppl reads by absolute byte offset, so the
    ''' field order and sizes must stay in step with the offsets there.
    ''' </summary>
    Private Structure ApplRec
        Dim SerialNo As String
        Dim Demo As Boolean
        Dim Multi As Boolean
        Dim RunCod As Boolean
        Dim PrgUsed As Short
        Dim LastDate As Date
        Dim PrgVer As String
        Dim UseNo As Byte
        Dim UseFree As Short
        Dim AccSql As Byte
        Dim IpAddr As String
        Dim SqlUser As String
        Dim SqlPass As String
    End Structure
    ''' <summary>
    ''' Filled once at load. If Appl.Bt is missing or empty, the strings stay as padded spaces and
    ''' AccSql stays 0.
    ''' </summary>
    Private Appl As ApplRec
    ''' <summary>
    ''' Lbl(n) must hold the label whose name ends in n, because the enter and leave handlers index
    ''' this array by that digit.
    ''' </summary>
    Private Lbl() As Label

    Private Sub SetUp_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' End stops the whole process at once, without closing the form normally.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then End
    End Sub
    Private Sub SetUp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Centres the form on the primary screen. The halved difference is converted to an integer
        ' for Top and Left.
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
        Lbl0.ForeColor = System.Drawing.ColorTranslator.FromHtml("#111315")
        Lbl1.ForeColor = System.Drawing.ColorTranslator.FromHtml("#111315")
        Lbl2.ForeColor = System.Drawing.ColorTranslator.FromHtml("#111315")
        Lbl3.ForeColor = System.Drawing.ColorTranslator.FromHtml("#111315")
        ' Bounds 0 to 3 give the four slots.
        ReDim Lbl(3)
        Lbl(0) = Lbl0
        Lbl(1) = Lbl1
        Lbl(2) = Lbl2
        Lbl(3) = Lbl3
        LoadAppl()
    End Sub
    Private Sub LoadAppl()
        ' FileGet reads as many bytes as a string's current length, so these Space calls set each
        ' field's width. For example, SerialNo at 11 spaces reads bytes 1–11, which is why the
        ' next read starts at 12.
        Appl.SerialNo = Space(11)
        Appl.PrgVer = Space(4)
        Appl.IpAddr = Space(15)
        Appl.SqlUser = Space(12)
        Appl.SqlPass = Space(12)
        ' A backslash is added only when the application folder does not already end with one. Dir
        ' returns an empty string when the file is absent, and then nothing is read.
        If Dir(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Appl.Bt") <> "" Then
            On Error GoTo ErrFile
            FileOpen(1, My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Appl.Bt", OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
            ' An empty file skips all reads but still goes through FClos, so the file is closed.
            If LOF(1) = 0 Then GoTo FClos
            ' Offsets are 1-based. Each Boolean and Short takes 2 bytes (12, 14, 16, 18), the Date
            ' takes 8 (20–27), PrgVer takes 28–31, UseNo 32, UseFree 33–34, AccSql 35, IpAddr
            ' 36–50, SqlUser 51–62, and SqlPass starts at 63. True marks the string as
            ' fixed-length, so no length prefix is read.
            FileGet(1, Appl.SerialNo, 1, True)
            FileGet(1, Appl.Demo, 12)
            FileGet(1, Appl.Multi, 14)
            FileGet(1, Appl.RunCod, 16)
            FileGet(1, Appl.PrgUsed, 18)
            FileGet(1, Appl.LastDate, 20)
            FileGet(1, Appl.PrgVer, 28, True)
            FileGet(1, Appl.UseNo, 32)
            FileGet(1, Appl.UseFree, 33)
            FileGet(1, Appl.AccSql, 35)
            FileGet(1, Appl.IpAddr, 36, True)
            FileGet(1, Appl.SqlUser, 51, True)
            FileGet(1, Appl.SqlPass, 63, True)
            GoTo FClos
' Any failed read shows the message, then falls through to FClos so the file is still closed.
ErrFile:    MsgBox("Πρόβλημα στο αρχείο εγκατάστασης.", MsgBoxStyle.Critical, "ΠΡΟΣΟΧΗ")
FClos:      On Error GoTo 0
            FileClose(1)
        End If
    End Sub
    ''' <summary>
    ''' Handles clicks on the form surface itself; clicks on a label go to the label's own handler
    ''' instead. The rectangles start at x 3 and y 60, 84, 108 and 132 and take each label's size,
    ''' so they must match where the labels sit.
    ''' </summary>
    Private Sub SetUp_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        ' Resume Next in ErrTra skips any failing statement without a message, unlike
        ' LblMouseClick, which shows the error text.
        On Error GoTo ErrTra
        If X >= 3 And X <= 3 + Lbl0.Width And Y >= 60 And Y <= 60 + Lbl0.Height Then
            If Dir(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Entw\SetUp.exe") <> "" Then
                Shell(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Entw\SetUp.exe", AppWinStyle.NormalFocus)
            Else
                MsgBox("Η εγκατάσταση δεν μπορεί να εκτελεστεί.", MsgBoxStyle.Information, "ΠΡΟΣΟΧΗ")
            End If
        ElseIf X >= 3 And X <= 3 + Lbl1.Width And Y >= 84 And Y <= 84 + Lbl1.Height Then
            ' An AccSql of 0, including the default when Appl.Bt could not be read, declines this
            ' option.
            If Appl.AccSql = 0 Then
                MsgBox("Δεν χρειάζεται αυτή η εγκατάσταση.", MsgBoxStyle.Information, "ΠΡΟΣΟΧΗ")
            ElseIf Dir(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Msde\SetUp.exe") <> "" Then
                ' Both confirmations must be answered Yes before the installer starts; any No ends
                ' the action quietly.
                If MsgBox("Αν έχετε ήδη εγκατεστημένο τον Microsoft SQL Server, δεν χρειάζεται να τον εγκαταστήσετε ξανά." & vbCrLf & "Να εγκατασταθεί ο Microsoft SQL Server;", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "ΠΡΟΣΟΧΗ") = MsgBoxResult.Yes Then
                    If MsgBox("Ο Microsoft SQL Server θα εγκατασταθεί στον τρέχοντα σκληρό δίσκο." & vbCrLf & "Είναι ο τρέχων υπολογιστής ο server του δικτύου;", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "ΠΡΟΣΟΧΗ") = MsgBoxResult.Yes Then
                        Shell(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Msde\SetUp.exe", AppWinStyle.NormalFocus)
                    End If
                End If
            Else
                MsgBox("Η εγκατάσταση δεν μπορεί να εκτελεστεί.", MsgBoxStyle.Information, "ΠΡΟΣΟΧΗ")
            End If
        ElseIf X >= 3 And X <= 3 + Lbl2.Width And Y >= 108 And Y <= 108 + Lbl2.Height Then
            If Dir(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Appl.Bt") <> "" Then
                CopyFile()
            Else
                MsgBox("Η εγκατάσταση δεν μπορεί να εκτελεστεί.", MsgBoxStyle.Information, "ΠΡΟΣΟΧΗ")
            End If
        ElseIf X >= 3 And X <= 3 + Lbl3.Width And Y >= 132 And Y <= 132 + Lbl3.Height Then
            End
        End If
        On Error GoTo 0
        ' Keeps normal flow from falling into ErrTra.
        Exit Sub
ErrTra:
        Resume Next
    End Sub
    ''' <summary>
    ''' Copies the Appl.Bt file beside the program to a path chosen in SaveDlg. A cancelled dialog
    ''' copies nothing, and any copy or attribute error is shown with its description.
    ''' </summary>
    Private Sub CopyFile()
        On Error GoTo CopyErr
        SaveDlg.FileName = "Appl.Bt"
        SaveDlg.Filter = "Ταυτότητα (Bt)|*.bt"
        SaveDlg.FilterIndex = 1
        SaveDlg.InitialDirectory = "C:\Entw\"
        If SaveDlg.ShowDialog() <> DialogResult.OK Then GoTo CopyExi
        FileCopy(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Appl.bt", SaveDlg.FileName)
        ' Resets the copy's attributes to Normal, clearing any read-only or other flags carried
        ' over from the source file.
        SetAttr(SaveDlg.FileName, FileAttribute.Normal)
        GoTo CopyExi
CopyErr:
        MsgBox(Err.Description, MsgBoxStyle.Critical, "ΠΡΟΣΟΧΗ")
CopyExi:
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Bolds the label whose rectangle holds the pointer. Only the Else branch resets fonts, so
    ''' moving straight from one rectangle to another leaves both bold until the pointer leaves all
    ''' four.
    ''' </summary>
    Private Sub SetUp_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        If X >= 3 And X <= 3 + Lbl0.Width And Y >= 60 And Y <= 60 + Lbl0.Height Then
            Lbl0.Font = New Font("Tahoma", 12, FontStyle.Bold)
        ElseIf X >= 3 And X <= 3 + Lbl1.Width And Y >= 84 And Y <= 84 + Lbl1.Height Then
            Lbl1.Font = New Font("Tahoma", 12, FontStyle.Bold)
        ElseIf X >= 3 And X <= 3 + Lbl2.Width And Y >= 108 And Y <= 108 + Lbl2.Height Then
            Lbl2.Font = New Font("Tahoma", 12, FontStyle.Bold)
        ElseIf X >= 3 And X <= 3 + Lbl3.Width And Y >= 132 And Y <= 132 + Lbl3.Height Then
            Lbl3.Font = New Font("Tahoma", 12, FontStyle.Bold)
        Else
            Lbl0.Font = New Font("Tahoma", 12, FontStyle.Regular)
            Lbl1.Font = New Font("Tahoma", 12, FontStyle.Regular)
            Lbl2.Font = New Font("Tahoma", 12, FontStyle.Regular)
            Lbl3.Font = New Font("Tahoma", 12, FontStyle.Regular)
        End If
    End Sub
    ''' <summary>
    ''' The fourth character of the sender's name gives the action, e.g. "Lbl2" yields "2", which
    ''' matches Case 2 after conversion. The branches repeat the MouseDown actions.
    ''' </summary>
    Private Sub LblMouseClick(sender As Object, e As EventArgs) Handles Lbl0.MouseClick, Lbl1.MouseClick, Lbl2.MouseClick, Lbl3.MouseClick
        Dim Index As String = Mid(sender.name, 4, 1)
        On Error GoTo ErrTra
        Select Case Index
            Case 0
                If Dir(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Entw\SetUp.exe") <> "" Then
                    Shell(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Entw\SetUp.exe", AppWinStyle.NormalFocus)
                Else
                    MsgBox("Η εγκατάσταση δεν μπορεί να εκτελεστεί.", MsgBoxStyle.Information, "ΠΡΟΣΟΧΗ")
                End If
            Case 1
                If Appl.AccSql = 0 Then
                    MsgBox("Δεν χρειάζεται αυτή η εγκατάσταση.", MsgBoxStyle.Information, "ΠΡΟΣΟΧΗ")
                ElseIf Dir(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Msde\SetUp.exe") <> "" Then
                    If MsgBox("Αν έχετε ήδη εγκατεστημένο τον Microsoft SQL Server, δεν χρειάζεται να τον εγκαταστήσετε ξανά." & vbCrLf & "Να εγκατασταθεί ο Microsoft SQL Server;", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "ΠΡΟΣΟΧΗ") = MsgBoxResult.Yes Then
                        If MsgBox("Ο Microsoft SQL Server θα εγκατασταθεί στον τρέχοντα σκληρό δίσκο." & vbCrLf & "Είναι ο τρέχων υπολογιστής ο server του δικτύου;", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "ΠΡΟΣΟΧΗ") = MsgBoxResult.Yes Then
                            Shell(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Msde\SetUp.exe", AppWinStyle.NormalFocus)
                        End If
                    End If
                Else
                    MsgBox("Η εγκατάσταση δεν μπορεί να εκτελεστεί.", MsgBoxStyle.Information, "ΠΡΟΣΟΧΗ")
                End If
            Case 2
                If Dir(My.Application.Info.DirectoryPath & IIf(Strings.Right(Trim(My.Application.Info.DirectoryPath), 1) = "\", "", "\") & "Appl.Bt") <> "" Then
                    CopyFile()
                Else
                    MsgBox("Η εγκατάσταση δεν μπορεί να εκτελεστεί.", MsgBoxStyle.Information, "ΠΡΟΣΟΧΗ")
                End If
            ' The quit label ends the process, as Escape does.
            Case 3 : End
        End Select
        On Error GoTo 0
        Exit Sub
ErrTra:
        ' Unlike the form-level handler, errors here are shown, and the handler then exits.
        MsgBox(Err.Description, MsgBoxStyle.Critical, "ΠΡΟΣΟΧΗ")
    End Sub
    Private Sub LblMouseEnter(sender As Object, e As EventArgs) Handles Lbl0.MouseEnter, Lbl1.MouseEnter, Lbl2.MouseEnter, Lbl3.MouseEnter
        ' The digit in the label's name is converted to Short to index Lbl, so each label name
        ' must have a digit from 0 to 3 in its fourth position.
        Dim i As Short = Mid(CType(sender, Label).Name, 4, 1)
        Lbl(i).Font = New Font("Tahoma", 12, FontStyle.Bold)
    End Sub
    Private Sub LblMouseLeave(sender As Object, e As EventArgs) Handles Lbl0.MouseLeave, Lbl1.MouseLeave, Lbl2.MouseLeave, Lbl3.MouseLeave
        Dim i As Short = Mid(CType(sender, Label).Name, 4, 1)
        ' Restores the regular font that LblMouseEnter replaced with bold.
        Lbl(i).Font = New Font("Tahoma", 12, FontStyle.Regular)
    End Sub
End Class
