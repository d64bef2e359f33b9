''' <summary>
''' Installs a program by unpacking one bundled data pack into a chosen folder. On load, two
''' embedded resources are written to the temp folder and read back: rsm becomes a text index and
''' rsc the raw byte pack. TFiles pairs each file's path relative to the install folder with the key
''' used to find that file in the index. Clicking Button2 creates the folders and, for each row,
''' calls GetResource to cut that file's bytes out of rsc and write them to disk. It then saves the
''' path, shows UserSetup modally and closes the form. GetResource works only after SetTargetFiles
''' has filled rsm and rsc.
''' </summary>
Public Class AlmeRexulumu

    ''' <summary>
    ''' Table of 99 rows by 2 columns, since both upper bounds are inclusive. Column 0 holds the
    ''' target path relative to AppRoot and column 1 the key looked up in rsm. The install loop runs
    ''' rows 0 to 98, so a new file needs a larger first bound and a matching loop bound.
    ''' </summary>
    Dim TFiles(98, 1) As String
    ''' <summary>
    ''' Stays empty until the install click copies KurPath.Text into it.
    ''' </summary>
    Dim AppRoot As String = ""
    ''' <summary>
    ''' Index text read from the temp copy of the first resource; GetResource searches it with InStr
    ''' for each key's tags.
    ''' </summary>
    Public rsm As String
    ''' <summary>
    ''' Byte pack that the index's start and length values point into.
    ''' </summary>
    Public rsc() As Byte
    Private Sub FormStarter(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Called first so rsm, rsc and TFiles are filled before the form can take an install
        ' click.
        SetTargetFiles()
        ' For a saved "C:\Games\SELLEDOR\", this gives "C:\Games" and then "C:\Games\SELLEDOR". Only a
        ' trailing "\SELLEDOR\" is taken off (case-sensitive); one higher up the path stays.
        Dim Saved As String = Setting.MySetting("Install Path", Environment.GetEnvironmentVariable("ProgramFiles") & "\SELLEDOR\")
        KurPath.Text = If(Saved.EndsWith("\SELLEDOR\"), Saved.Substring(0, Saved.Length - 10), Saved) & "\SELLEDOR"
    End Sub
    Private MyPath As String
    Private Sub SetTargetFiles()
        ' Temp folder that receives the two unpacked resources; overwritten on every start.
        MyPath = FileIO.SpecialDirectories.Temp
        IO.File.WriteAllBytes(MyPath & "\selledor.rsm", My.Resources.ahobrsm)
        IO.File.WriteAllBytes(MyPath & "\selledor.res", My.Resources.ahobres)
        ' Both files are read straight back after writing. ReadAllText decodes the index as text
        ' for string searching, while the pack is kept as bytes.
        rsm = IO.File.ReadAllText(MyPath & "\selledor.rsm")
        rsc = IO.File.ReadAllBytes(MyPath & "\selledor.res")

        ' Column 0: paths under AppRoot. Row 0 is the only row with no folder prefix.
        TFiles(0, 0) = "SELLEDOR.exe"
        TFiles(1, 0) = "res\add.zbt"
        TFiles(2, 0) = "res\audio\answerisright.wav"
        TFiles(3, 0) = "res\audio\answeriswrong.wav"
        TFiles(4, 0) = "res\audio\catchnumbers.zsa"
        TFiles(5, 0) = "res\audio\combodown.wav"
        TFiles(6, 0) = "res\audio\comboin.wav"
        TFiles(7, 0) = "res\audio\comboout.wav"
        TFiles(8, 0) = "res\audio\combostart.wav"
        TFiles(9, 0) = "res\audio\crdintro.zsa"
        TFiles(10, 0) = "res\audio\excercisepop.wav"
        TFiles(11, 0) = "res\audio\findobject.zsa"
        TFiles(12, 0) = "res\audio\flip.wav"
        TFiles(13, 0) = "res\audio\gotfocus.wav"
        TFiles(14, 0) = "res\audio\groove.zsa"
        TFiles(15, 0) = "res\audio\heal.wav"
        TFiles(16, 0) = "res\audio\lightson.wav"
        TFiles(17, 0) = "res\audio\lostfocus.wav"
        TFiles(18, 0) = "res\audio\matchobject.zsa"
        TFiles(19, 0) = "res\audio\numbersquare.zsa"
        TFiles(20, 0) = "res\audio\percussion.wav"
        TFiles(21, 0) = "res\audio\pop.wav"
        TFiles(22, 0) = "res\audio\reviewfail.mp3"
        TFiles(23, 0) = "res\audio\reviewfail.wav"
        TFiles(24, 0) = "res\audio\reviewlaststarpop.wav"
        TFiles(25, 0) = "res\audio\reviewstarpop.wav"
        TFiles(26, 0) = "res\audio\reviewsuccess0.wav"
        TFiles(27, 0) = "res\audio\reviewsuccess1.wav"
        TFiles(28, 0) = "res\audio\reviewsuccess2.wav"
        TFiles(29, 0) = "res\audio\reviewsuccess3.mp3"
        TFiles(30, 0) = "res\audio\reviewsuccess3.wav"
        TFiles(31, 0) = "res\audio\reviewsuccess4.mp3"
        TFiles(32, 0) = "res\audio\reviewsuccess4.wav"
        TFiles(33, 0) = "res\audio\reviewsuccess5.mp3"
        TFiles(34, 0) = "res\audio\reviewsuccess5.wav"
        TFiles(35, 0) = "res\audio\select.wav"
        TFiles(36, 0) = "res\audio\siren.wav"
        TFiles(37, 0) = "res\audio\type.wav"
        TFiles(38, 0) = "res\audio\typeend.wav"
        TFiles(39, 0) = "res\cancel.zbt"
        TFiles(40, 0) = "res\catchnumbers.zsb"
        TFiles(41, 0) = "res\chests.zsi"
        TFiles(42, 0) = "res\emptycircle.zbt"
        TFiles(43, 0) = "res\excercises.zbt"
        TFiles(44, 0) = "res\excspins.zsi"
        TFiles(45, 0) = "res\findobject.zsb"
        TFiles(46, 0) = "res\findobject.zsf"
        TFiles(47, 0) = "res\findobject.zsi"
        TFiles(48, 0) = "res\flipping.zsi"
        TFiles(49, 0) = "res\flyingobjects.zsi"
        TFiles(50, 0) = "res\gamemenu.zbt"
        TFiles(51, 0) = "res\guicatchnumbershelp.zsg"
        TFiles(52, 0) = "res\guifindobjecthelp.zsg"
        TFiles(53, 0) = "res\guigameinfo.zsg"
        TFiles(54, 0) = "res\guigamemenu.zsg"
        TFiles(55, 0) = "res\guigamescore.zsg"
        TFiles(56, 0) = "res\guilogin.zsg"
        TFiles(57, 0) = "res\guimatchobjecthelp.zsg"
        TFiles(58, 0) = "res\guimessage.zsg"
        TFiles(59, 0) = "res\guinewuser1.zsg"
        TFiles(60, 0) = "res\guinewuser2.zsg"
        TFiles(61, 0) = "res\guinewuser3.zsg"
        TFiles(62, 0) = "res\guinewuser4.zsg"
        TFiles(63, 0) = "res\guipopobject.zsg"
        TFiles(64, 0) = "res\guipopobjectinfo.zsg"
        TFiles(65, 0) = "res\guipopobjectquestion.zsg"
        TFiles(66, 0) = "res\guipopobjectreview.zsg"
        TFiles(67, 0) = "res\guipopword.zsg"
        TFiles(68, 0) = "res\guiquestion.zsg"
        TFiles(69, 0) = "res\guireadboard.zsg"
        TFiles(70, 0) = "res\guireadreview.zsg"
        TFiles(71, 0) = "res\guistoryinfo.zsg"
        TFiles(72, 0) = "res\introbrush.zso"
        TFiles(73, 0) = "res\keyboardkey.zbt"
        TFiles(74, 0) = "res\leftright.zbt"
        TFiles(75, 0) = "res\main.zsb"
        TFiles(76, 0) = "res\mainmenu.zbt"
        TFiles(77, 0) = "res\matchobject.zsb"
        TFiles(78, 0) = "res\matchobject.zsf"
        TFiles(79, 0) = "res\next.zbt"
        TFiles(80, 0) = "res\numbersquare.zsb"
        TFiles(81, 0) = "res\objects.zso"
        TFiles(82, 0) = "res\okay.zbt"
        TFiles(83, 0) = "res\opening.zsb"
        TFiles(84, 0) = "res\popstar.zsi"
        TFiles(85, 0) = "res\previous.zbt"
        TFiles(86, 0) = "res\question.zbt"
        TFiles(87, 0) = "res\questionscompleted.zbt"
        TFiles(88, 0) = "res\reviewobjects.zso"
        TFiles(89, 0) = "res\scoreboard.zsi"
        TFiles(90, 0) = "res\stgccom.zbt"
        TFiles(91, 0) = "res\stgcenb.zbt"
        TFiles(92, 0) = "res\stgchvr.zbt"
        TFiles(93, 0) = "res\stgclck.zbt"
        TFiles(94, 0) = "res\stghvr.zbt"
        TFiles(95, 0) = "res\stgnrm.zbt"
        TFiles(96, 0) = "res\trueorfalse.zbc"
        TFiles(97, 0) = "res\userrankings.zsi"
        TFiles(98, 0) = "res\userstats.zsi"

        ' Column 1: bare file names used as index keys. Row 0 is set equal to column 0, which the
        ' install loop uses to send that file to the desktop.
        TFiles(0, 1) = "SELLEDOR.exe"
        TFiles(1, 1) = "add.zbt"
        TFiles(2, 1) = "answerisright.wav"
        TFiles(3, 1) = "answeriswrong.wav"
        TFiles(4, 1) = "catchnumbers.zsa"
        TFiles(5, 1) = "combodown.wav"
        TFiles(6, 1) = "comboin.wav"
        TFiles(7, 1) = "comboout.wav"
        TFiles(8, 1) = "combostart.wav"
        TFiles(9, 1) = "crdintro.zsa"
        TFiles(10, 1) = "excercisepop.wav"
        TFiles(11, 1) = "findobject.zsa"
        TFiles(12, 1) = "flip.wav"
        TFiles(13, 1) = "gotfocus.wav"
        TFiles(14, 1) = "groove.zsa"
        TFiles(15, 1) = "heal.wav"
        TFiles(16, 1) = "lightson.wav"
        TFiles(17, 1) = "lostfocus.wav"
        TFiles(18, 1) = "matchobject.zsa"
        TFiles(19, 1) = "numbersquare.zsa"
        TFiles(20, 1) = "percussion.wav"
        TFiles(21, 1) = "pop.wav"
        TFiles(22, 1) = "reviewfail.mp3"
        TFiles(23, 1) = "reviewfail.wav"
        TFiles(24, 1) = "reviewlaststarpop.wav"
        TFiles(25, 1) = "reviewstarpop.wav"
        TFiles(26, 1) = "reviewsuccess0.wav"
        TFiles(27, 1) = "reviewsuccess1.wav"
        TFiles(28, 1) = "reviewsuccess2.wav"
        TFiles(29, 1) = "reviewsuccess3.mp3"
        TFiles(30, 1) = "reviewsuccess3.wav"
        TFiles(31, 1) = "reviewsuccess4.mp3"
        TFiles(32, 1) = "reviewsuccess4.wav"
        TFiles(33, 1) = "reviewsuccess5.mp3"
        TFiles(34, 1) = "reviewsuccess5.wav"
        TFiles(35, 1) = "select.wav"
        TFiles(36, 1) = "siren.wav"
        TFiles(37, 1) = "type.wav"
        TFiles(38, 1) = "typeend.wav"
        TFiles(39, 1) = "cancel.zbt"
        TFiles(40, 1) = "catchnumbers.zsb"
        TFiles(41, 1) = "chests.zsi"
        TFiles(42, 1) = "emptycircle.zbt"
        TFiles(43, 1) = "excercises.zbt"
        TFiles(44, 1) = "excspins.zsi"
        TFiles(45, 1) = "findobject.zsb"
        TFiles(46, 1) = "findobject.zsf"
        TFiles(47, 1) = "findobject.zsi"
        TFiles(48, 1) = "flipping.zsi"
        TFiles(49, 1) = "flyingobjects.zsi"
        TFiles(50, 1) = "gamemenu.zbt"
        TFiles(51, 1) = "guicatchnumbershelp.zsg"
        TFiles(52, 1) = "guifindobjecthelp.zsg"
        TFiles(53, 1) = "guigameinfo.zsg"
        TFiles(54, 1) = "guigamemenu.zsg"
        TFiles(55, 1) = "guigamescore.zsg"
        TFiles(56, 1) = "guilogin.zsg"
        TFiles(57, 1) = "guimatchobjecthelp.zsg"
        TFiles(58, 1) = "guimessage.zsg"
        TFiles(59, 1) = "guinewuser1.zsg"
        TFiles(60, 1) = "guinewuser2.zsg"
        TFiles(61, 1) = "guinewuser3.zsg"
        TFiles(62, 1) = "guinewuser4.zsg"
        TFiles(63, 1) = "guipopobject.zsg"
        TFiles(64, 1) = "guipopobjectinfo.zsg"
        TFiles(65, 1) = "guipopobjectquestion.zsg"
        TFiles(66, 1) = "guipopobjectreview.zsg"
        TFiles(67, 1) = "guipopword.zsg"
        TFiles(68, 1) = "guiquestion.zsg"
        TFiles(69, 1) = "guireadboard.zsg"
        TFiles(70, 1) = "guireadreview.zsg"
        TFiles(71, 1) = "guistoryinfo.zsg"
        TFiles(72, 1) = "introbrush.zso"
        TFiles(73, 1) = "keyboardkey.zbt"
        TFiles(74, 1) = "leftright.zbt"
        TFiles(75, 1) = "main.zsb"
        TFiles(76, 1) = "mainmenu.zbt"
        TFiles(77, 1) = "matchobject.zsb"
        TFiles(78, 1) = "matchobject.zsf"
        TFiles(79, 1) = "next.zbt"
        TFiles(80, 1) = "numbersquare.zsb"
        TFiles(81, 1) = "objects.zso"
        TFiles(82, 1) = "okay.zbt"
        TFiles(83, 1) = "opening.zsb"
        TFiles(84, 1) = "popstar.zsi"
        TFiles(85, 1) = "previous.zbt"
        TFiles(86, 1) = "question.zbt"
        TFiles(87, 1) = "questionscompleted.zbt"
        TFiles(88, 1) = "reviewobjects.zso"
        TFiles(89, 1) = "scoreboard.zsi"
        TFiles(90, 1) = "stgccom.zbt"
        TFiles(91, 1) = "stgcenb.zbt"
        TFiles(92, 1) = "stgchvr.zbt"
        TFiles(93, 1) = "stgclck.zbt"
        TFiles(94, 1) = "stghvr.zbt"
        TFiles(95, 1) = "stgnrm.zbt"
        TFiles(96, 1) = "trueorfalse.zbc"
        TFiles(97, 1) = "userrankings.zsi"
        TFiles(98, 1) = "userstats.zsi"

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' Turning these off keeps the path from being changed and stops the exit button from
        ' ending the process during the copy.
        Label3.Enabled = False
        Button1.Enabled = False
        AppRoot = KurPath.Text
        ' The three folders are made before the loop because WriteAllBytes does not create missing
        ' folders. They are named in the case the files are written to.
        If Not IO.Directory.Exists(AppRoot) Then
            IO.Directory.CreateDirectory(AppRoot)
        End If
        If Not IO.Directory.Exists(AppRoot & "\res") Then
            IO.Directory.CreateDirectory(AppRoot & "\res")
        End If
        If Not IO.Directory.Exists(AppRoot & "\res\audio") Then
            IO.Directory.CreateDirectory(AppRoot & "\res\audio")
        End If

        For i As Integer = 0 To 98
            ' Only row 0 has the same text in both columns, so SELLEDOR.exe is the only file written
            ' to the desktop and every other row goes under AppRoot. CheckBox1 is not read here.
            If TFiles(i, 0) = TFiles(i, 1) Then
                GetResource(TFiles(i, 1), FileIO.SpecialDirectories.Desktop & "\" & TFiles(i, 0))
            Else
                GetResource(TFiles(i, 1), AppRoot & "\" & TFiles(i, 0))
            End If

            ' The bar reaches at most 98 inside the loop, so the line after the loop sets it to
            ' Maximum to show completion. A value outside the bar's Minimum..Maximum range would
            ' throw.
            PB.Value = i
        Next

        PB.Value = PB.Maximum

        ' Saved with a trailing backslash, which the load handler relies on when it strips
        ' "\SELLEDOR\" back off.
        Setting.MySetting("Install Path", "n/a") = AppRoot & "\"

        ' ShowDialog blocks, so the success message appears only after UserSetup is closed, and
        ' the dialog is disposed after that.
        Dim sys As New UserSetup
        sys.ShowDialog()
        MsgBox("SELLEDOR Yazılımı başarıyla kuruldu. Yazılımı masaüstünde bulunan simgeye tıklayarak çalıştırabilirsiniz." & vbNewLine & "Ürünümüzü tercih ettiğiniz için teşekkür ederiz.", MsgBoxStyle.Information, "Kurulum Başarılı")
        sys.Dispose()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Path picker. Replace drops every "\SELLEDOR" in the path, not only the last one. For
    ''' "D:\Apps\SELLEDOR" the dialog opens at "D:\Apps", and picking "E:\Soft" gives
    ''' "E:\Soft\SELLEDOR". The dialog's result is ignored, so Cancel leaves SelectedPath at its
    ''' starting value and re-adds the same suffix.
    ''' </summary>
    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        Dim dia As New FolderBrowserDialog()
        dia.SelectedPath = KurPath.Text.Replace("\SELLEDOR", "")
        dia.ShowDialog()
        KurPath.Text = dia.SelectedPath & "\SELLEDOR"
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, without the form's normal close.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        End
    End Sub

    ''' <summary>
    ''' Cuts one file out of rsc and writes it to outfilename. The index holds each entry as
    ''' "&lt;key&gt;…&lt;s&gt;start&lt;/s&gt;…&lt;l&gt;length&lt;/l&gt;…&lt;/key&gt;". If
    ''' "&lt;key&gt;" or a tag is missing, InStr returns 0 and Mid throws because its start must be
    ''' at least 1. That exception stops the install loop.
    ''' </summary>
    Public Function GetResource(ByVal ResourceID As String, ByVal outfilename As String) As String
        ' Read our protected resource file

        Dim tmp As String = Mid(rsm, InStr(rsm, "<" + ResourceID + ">"))
        tmp = Mid(tmp, 1, InStr(tmp, "</" + ResourceID + ">"))

        Dim tS As String = Mid(tmp, InStr(tmp, "<s>"))
        ' This keeps one character past "</s>". For "<s>120</s><l>35</l>", InStr gives 7, so 11
        ' characters are kept: "<s>120</s><". After removing the tags, "120<" is left.
        tS = Mid(tS, 1, InStr(tS, "</s>") + 4)

        tS = tS.Replace("<s>", "")
        tS = tS.Replace("</s>", "")

        ' Val reads only the leading number, so the stray "<" is ignored and "120<" becomes 120.
        ' The result is a zero-based index into rsc.
        Dim Offset As Long = CLng(Val(tS))

        Dim tL As String = Mid(tmp, InStr(tmp, "<l>"))
        ' The same trim as for the start value: "<l>35</l>" plus one character, giving 35 after
        ' Val.
        tL = Mid(tL, 1, InStr(tL, "</l>") + 4)

        tL = tL.Replace("<l>", "")
        tL = tL.Replace("</l>", "")

        Dim Length As Long = CLng(Val(tL))

        ' The upper bound is Length - 1, which gives exactly Length bytes. A length of 0 gives
        ' an empty array and an empty file.
        Dim Bytes(CInt(Length - 1)) As Byte

        ' Copies Length bytes starting at Offset, using the Long overload. If Offset plus Length
        ' runs past the end of rsc, Array.Copy throws and nothing is written.
        Array.Copy(rsc, Offset, Bytes, 0L, Length)

        'use created Bytes() as original file

        IO.File.WriteAllBytes(outfilename, Bytes)
        ' The install loop discards this return value.
        Return AppRoot & "\" & outfilename

    End Function

End Class
