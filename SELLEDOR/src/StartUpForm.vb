''' <summary>
''' Borderless splash form shown at startup. It checks the installation, build and resource files,
''' handing over to the downloader or updater and ending the process when needed. It then picks the
''' display, builds every screen while drawing a progress bar, shows AppForm and disposes itself.
''' </summary>
Public Class StartUpForm
    ''' <summary>
    ''' Steps done so far. This drives both the bar width and the percentage.
    ''' </summary>
    Private CurrentProgress As Int64 = 0
    ''' <summary>
    ''' The total that CurrentProgress is measured against: the bar is full and the text reads 100%
    ''' once UpdateProgress has been called this many times. The number is fixed rather than
    ''' counted, so adding or removing UpdateProgress calls anywhere in the load path moves the
    ''' point where the bar fills. It must stay declared above PrgShower, because field initialisers
    ''' run in declaration order and PrgShower is computed from it.
    ''' </summary>
    Private ToDoCount As Int64 = 90850
    ''' <summary>
    ''' Repaint interval in steps. Int(90850 / 100) = 908, so the bar is redrawn about once per
    ''' percent instead of on every step.
    ''' </summary>
    Private PrgShower As Int64 = Int(ToDoCount / 100)
    ''' <summary>
    ''' Frame and fill colours of the progress bar.
    ''' </summary>
    Private BgBrush As New SolidBrush(Color.FromArgb(128, 32, 64))
    Private FgBrush As New SolidBrush(Color.FromArgb(32, 64, 128))
    ''' <summary>
    ''' Rebuilt from CurrentProgress at the start of every paint, so the empty initial value is
    ''' never drawn.
    ''' </summary>
    Private ProgressText As String = ""
    ''' <summary>
    ''' Filled by MeasureString in Painter and used straight away to centre the text. Nothing reads
    ''' it between paints.
    ''' </summary>
    Private ProgressTextSize As SizeF
    ''' <summary>
    ''' Created in Load from AppScale.Height, after the display has been chosen. Painter relies on
    ''' it, and the form is not shown until Load has finished.
    ''' </summary>
    Private ProgressFont As Font
    ''' <summary>
    ''' Declared WithEvents so StartInitialisation can bind to its Tick with a Handles clause. It
    ''' works as a one-shot delay: enabled at the end of Load, then disabled and disposed on its
    ''' first Tick.
    ''' </summary>
    Private WithEvents Starter As New Timer

    ''' <summary>
    ''' Scratch image for the background sources. LoadBackgrounds loads one file into it at a time
    ''' and disposes it after drawing, before the field is reused for the next file.
    ''' </summary>
    Private Tbmp As Bitmap
    ''' <summary>
    ''' Hold the timing of each load section for the console output.
    ''' </summary>
    Private ProcessTimer As TimeSpan
    ''' <summary>
    ''' Set when the form is constructed and reset just before each timed section, so every console
    ''' line measures only the section that follows its reset.
    ''' </summary>
    Private LastTimer As DateTime = Now

    ''' <summary>
    ''' All of this runs before the form is visible. Each End terminates the process before the rest
    ''' of Load runs.
    ''' </summary>
    Private Sub StartUpForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' InitialiserForm is on screen during the settings read, the database calls and the file
        ' checks below. If one of the End statements runs, the process stops with it still open.
        ' Otherwise StartInitialisation disposes it.
        InitialiserForm.Show()

        ' "n/a" is the default returned when no install path is stored. In that case the embedded
        ' downloader is written to the temp folder and started, and End terminates this process
        ' before anything else loads.
        AppRoot = MySetting("Install Path", "n/a")
        ' The comparison is against the exact default text, so any stored install path skips the
        ' downloader here and goes on to the build check.
        If AppRoot = "n/a" Then
            ' WriteAllBytes replaces any earlier copy in the temp folder. Process.Start does not
            ' wait for the started program.
            IO.File.WriteAllBytes(My.Computer.FileSystem.SpecialDirectories.Temp & "\DownloadSelledor.exe", My.Resources.SelledorDownloader)
            Process.Start(My.Computer.FileSystem.SpecialDirectories.Temp & "\DownloadSelledor.exe")
            End
        End If

        ' Row 0 holds the server build in column 0 and FixedComboTimeout in column 1, so the table
        ' must have at least one row.
        Dim BuildTable As DataTable = Retrieve("dbo.GetBuild", Nothing)

        ' The cell is assigned through VB's implicit conversion from Object, so a value that
        ' cannot convert to the type of FixedComboTimeout throws here.
        FixedComboTimeout = BuildTable.Rows(0).Item(1)

        ' Val turns a non-numeric build into 0, which never triggers the update. If the server
        ' build is newer, the embedded updater is written to the temp folder and started, and End
        ' stops this process at once.
        If Val(BuildTable.Rows(0).Item(0)) > AppBuild Then
            ' The updater is handed over in the same way as the downloader. Its file name is
            ' fixed, so WriteAllBytes overwrites an updater left in the temp folder by an earlier
            ' run, and Process.Start returns without waiting for it.
            IO.File.WriteAllBytes(My.Computer.FileSystem.SpecialDirectories.Temp & "\UpdateSelledor.exe", My.Resources.SELLEDORUpdater)
            Process.Start(My.Computer.FileSystem.SpecialDirectories.Temp & "\UpdateSelledor.exe")
            End
        End If


        ' CInt rounds a numeric setting and throws on text that is not a number. Non-admins use
        ' this value. Admins overwrite it below unless Scroll Lock is on.
        AppScreen = CInt(MySetting("Startup Screen", 0))

        ' SpecialKeys is called once, and its result is kept in IsAdmin. That result then gates
        ' the lock-key screen choice below.
        IsAdmin = SpecialKeys()
        ' The lock keys choose the display only when SpecialKeys reports an admin. Scroll Lock
        ' forces fixed 1920x1080 bounds at (960, 540) without saving anything. Otherwise Caps Lock
        ' and Num Lock choose screen index 2 (neither on), 0 (Num only), 1 (Caps only) or 3
        ' (both), or the last screen where there are fewer. The four branches cover every
        ' combination, so one of them always runs.
        If IsAdmin Then
            ' Scroll Lock is tested first, so it overrides whatever Caps Lock and Num Lock say. In
            ' this case AppScreen keeps the stored index and only AppBounds changes.
            If My.Computer.Keyboard.ScrollLock Then
                ' Rectangle takes X, Y, Width and Height, so the window starts at (960, 540)
                ' rather than at an origin. Its 1920x1080 size gives an AppScale of exactly 1 on
                ' both axes.
                AppBounds = New Rectangle(960, 540, 1920, 1080)
            ElseIf Not My.Computer.Keyboard.CapsLock And Not My.Computer.Keyboard.NumLock Then
                ' The chosen index is saved and read back, so later starts by non-admins open on
                ' the same screen. The index must be below Screen.AllScreens.Length.
                MySetting("Startup Screen", 0) = Math.Min(2, Screen.AllScreens.Length - 1)
                ' The setting is read back rather than using the computed number, so AppScreen
                ' goes through the same CInt conversion as at the top of Load. On a machine with
                ' two screens, Math.Min(2, 1) stores 1.
                AppScreen = CInt(MySetting("Startup Screen", 0))
                ' Screen.AllScreens always holds at least one screen, so index 0 exists on every
                ' machine. The clamps keep the other indices inside the array.
                AppBounds = Screen.AllScreens(AppScreen).Bounds
            ElseIf Not My.Computer.Keyboard.CapsLock And My.Computer.Keyboard.NumLock Then
                ' Num Lock alone always picks index 0, which every machine has, so this branch
                ' needs no Math.Min clamp.
                MySetting("Startup Screen", 0) = 0
                AppScreen = CInt(MySetting("Startup Screen", 0))
                AppBounds = Screen.AllScreens(AppScreen).Bounds
            ElseIf My.Computer.Keyboard.CapsLock And Not My.Computer.Keyboard.NumLock Then
                ' With one screen the clamp gives Math.Min(1, 0) = 0, so Caps Lock alone falls
                ' back to the first screen.
                MySetting("Startup Screen", 0) = Math.Min(1, Screen.AllScreens.Length - 1)
                AppScreen = CInt(MySetting("Startup Screen", 0))
                AppBounds = Screen.AllScreens(AppScreen).Bounds
            ElseIf My.Computer.Keyboard.CapsLock And My.Computer.Keyboard.NumLock Then
                ' With three screens this stores Math.Min(3, 2) = 2, the same screen that the
                ' branch with neither lock key picks.
                MySetting("Startup Screen", 0) = Math.Min(3, Screen.AllScreens.Length - 1)
                AppScreen = CInt(MySetting("Startup Screen", 0))
                AppBounds = Screen.AllScreens(AppScreen).Bounds
            End If
        Else
            ' Non-admins use the stored index, or 0 if none was saved.
            AppBounds = Screen.AllScreens(AppScreen).Bounds
        End If
        ' Everything is laid out for a 1920x1080 reference screen and multiplied by AppScale. On a
        ' 1280x720 screen both factors are 0.6667; on 3840x2160 both are 2.
        AppScale = New SizeF(AppBounds.Width / 1920, AppBounds.Height / 1080)

        AppLang = MySetting("Language", "TR")
        AppLang = "TR"

        ' The splash is 640x50 reference pixels, which is 427x33 on a 1280x720 screen.
        Me.Size = New Size(640 * AppScale.Width, 50 * AppScale.Height)
        ' Centred on the chosen screen. On a 1920x1080 screen at the origin this gives (640, 515).
        Me.Location = New Point(AppBounds.Left + ((AppBounds.Width - Me.Width) / 2), AppBounds.Top + ((AppBounds.Height - Me.Height) / 2))
        ' Painter fills only the area inside the scaled 5-pixel margin. This black background is
        ' what shows as the thin outer border around the coloured frame.
        Me.BackColor = Color.FromArgb(0, 0, 0)

        ' Each row names one resource file and its expected size.
        FileList = Retrieve("dbo.ResourceList", Nothing)

        ' Starts False and is set to True only inside the loop, so a single bad row is enough to
        ' start the downloader.
        Dim NeedUpdate As Boolean = False
        ' An empty resource list leaves NeedUpdate False, so no file is checked and loading goes
        ' on.
        For Each r As DataRow In FileList.Rows
            ' Resource paths from column 2 are appended to AppRoot with no separator, so AppRoot
            ' has to end with a backslash. Column 3 holds the expected size in bytes.
            If IO.File.Exists(AppRoot & r.Item(2)) Then
                ' Only the byte length is compared. A file of the wrong size is deleted, so it
                ' counts as absent. The loop keeps going, so every wrong file is removed before
                ' the downloader starts.
                If IO.File.ReadAllBytes(AppRoot & r.Item(2)).Length <> r.Item(3) Then
                    NeedUpdate = True
                    ' The file is deleted in place, so the downloader finds it absent.
                    ' IO.File.Delete throws if the file is locked or read-only.
                    IO.File.Delete(AppRoot & r.Item(2))
                End If
            Else
                ' An absent file only sets the flag. Nothing is created here.
                NeedUpdate = True
            End If
        Next

        ' Any absent or wrong-sized file hands over to the downloader and ends this process.
        If NeedUpdate Then
            ' The same downloader and temp file name are used as when no install path is stored,
            ' so both cases end in the same program.
            IO.File.WriteAllBytes(My.Computer.FileSystem.SpecialDirectories.Temp & "\DownloadSelledor.exe", My.Resources.SelledorDownloader)
            Process.Start(My.Computer.FileSystem.SpecialDirectories.Temp & "\DownloadSelledor.exe")
            End
        End If


        ' Set before the timer starts, so the value is in place when the loaders run on the first
        ' Tick.
        AppLogoHeigth = 151
        ' The progress font scales with screen height: 18 points at 1080 pixels, 12 at 720.
        ProgressFont = New Font("Calibri", 18 * AppScale.Height)

        ' Loading starts on the first Tick rather than in Load, because Load runs before the form
        ' is first shown. The 100 ms delay lets the splash appear and paint first.
        Starter.Interval = 100
        ' Enabling the timer is the last step of Load. The first Tick arrives on the UI thread
        ' after the form has been shown.
        Starter.Enabled = True

    End Sub

    ''' <summary>
    ''' The optional EventHandler-shaped parameters let this be attached to the loaders' progress
    ''' events and also be called directly with no arguments.
    ''' </summary>
    Public Sub UpdateProgress(Optional ByVal sender As System.Object = Nothing, Optional ByVal e As System.EventArgs = Nothing)
        ' Incremented on every call, before the repaint test, so the count keeps rising even when
        ' nothing is repainted. After 908 calls, Int(908 / 908) * 908 = 908 matches and the bar
        ' repaints. After 909 calls the same formula gives 908, so it does not.
        CurrentProgress += 1
        ' Repaints only on multiples of PrgShower (908, 1816, 2724 ...) or on every step past 98
        ' percent (CurrentProgress > 89033), so the last stretch is shown step by step up to the
        ' end.
        If Int(CurrentProgress / PrgShower) * PrgShower = CurrentProgress Or CurrentProgress > ToDoCount * 0.98 Then
            Me.Invalidate()
            ' All loading runs on the UI thread, so messages are pumped here to let the queued
            ' paint happen before the next load step.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Handles the form's own Paint event and redraws the whole bar from CurrentProgress each time.
    ''' Nothing drawn by an earlier paint has to be kept.
    ''' </summary>
    Private Sub Painter(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        ' The percentage is rounded by "#0". For example, 45425 of 90850 steps shows 50%.
        ProgressText = "Bribetro SELLEDOR - " & (CurrentProgress / ToDoCount * 100).ToString("#0") & "% (" & CStr(CurrentProgress) & ")"
        ' The frame colour fills the whole inner area first, inside a 5-pixel margin scaled to the
        ' screen. The progress fill is then drawn over it.
        e.Graphics.FillRectangle(BgBrush, 5 * AppScale.Width, 5 * AppScale.Height, Me.Width - 10 * AppScale.Width, Me.Height - 10 * AppScale.Height)
        ' Fill width is the inner width times the fraction done. At scale 1 the inner width is 640
        ' - 10 = 630, so half way draws 315 pixels.
        e.Graphics.FillRectangle(FgBrush, New Rectangle(5 * AppScale.Width, 5 * AppScale.Height, (Me.Width - 10 * AppScale.Width) / ToDoCount * CurrentProgress, Me.Height - 10 * AppScale.Height))
        ' Measured on every paint because the percentage and the step count in brackets change,
        ' and the text width changes with them.
        ProgressTextSize = e.Graphics.MeasureString(ProgressText, ProgressFont)
        ' The text is centred using the size measured just above.
        e.Graphics.DrawString(ProgressText, ProgressFont, Brushes.White, New Point((Me.Width - ProgressTextSize.Width) / 2, (Me.Height - ProgressTextSize.Height) / 2))
    End Sub

    ''' <summary>
    ''' Runs once, on the first timer tick, and does all loading on the UI thread.
    ''' </summary>
    Private Sub StartInitialisation(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Starter.Tick

        ' Disabled before any work starts because UpdateProgress pumps messages. A still-enabled
        ' timer would deliver another Tick and start the whole load again inside itself.
        Starter.Enabled = False

        ' Disposed right after being disabled. The Tick handler is not reached again for the rest
        ' of the run.
        Starter.Dispose()

        ' InitialiserForm is shown at the start of Load and closed here, once loading begins.
        InitialiserForm.Dispose()

        ' Each progress event is hooked only around the call that raises it and unhooked right
        ' after. This keeps those events from calling into this form once it is disposed at the
        ' end.
        AddHandler LogoAnim.FrameProgressChanged, AddressOf Me.UpdateProgress
        ' CreateFrames raises FrameProgressChanged as it works, and each raise reaches
        ' UpdateProgress as one step of the bar.
        LogoAnim.CreateFrames()
        RemoveHandler LogoAnim.FrameProgressChanged, AddressOf Me.UpdateProgress

        ' LoadBackgrounds needs no event hook, because it calls UpdateProgress itself after each
        ' line.
        LoadBackgrounds()

        ' Columns read from each row: 0 is the id, 1 is the language code compared with AppLang,
        ' and 3 and 4 are stored as Alphabet and Vovels.
        Dim LngTable As DataTable = Retrieve("dbo.GetLanguages", Nothing)
        For Each Lng As DataRow In LngTable.Rows
            ' If several rows carry the same code, the last one wins.
            If Lng.Item(1) = AppLang Then
                ' Each stored value is followed by one UpdateProgress, which gives three steps for
                ' every matching row.
                AppLngID = Lng.Item(0)
                UpdateProgress()
                Alphabet = Lng.Item(3)
                UpdateProgress()
                Vovels = Lng.Item(4)
                UpdateProgress()
            End If
        Next Lng
        ' When no row matched, the first row's language is used, so the table must not be empty.
        ' The check relies on AppLngID being 0 until set here, so a matched language whose id is 0
        ' is also replaced by row 0.
        If AppLngID = 0 Then
            AppLngID = LngTable.Rows(0).Item(0)
            UpdateProgress()
            Alphabet = LngTable.Rows(0).Item(3)
            UpdateProgress()
            Vovels = LngTable.Rows(0).Item(4)
            UpdateProgress()
        End If
        ' Disposed once the three values have been copied into the shared fields. The rows are not
        ' read after this.
        LngTable.Dispose()

        ' As with the logo frames, the hook covers only LoadDictionary, which raises
        ' DictionaryProgressChanged for its own steps.
        AddHandler Dictionary.DictionaryProgressChanged, AddressOf Me.UpdateProgress
        LoadDictionary()
        RemoveHandler Dictionary.DictionaryProgressChanged, AddressOf Me.UpdateProgress

        LastTimer = Now()
        ' These three hooks are attached by type or module name rather than to one object. Each
        ' single hook therefore covers all the objects built during LoadGuis that raise that
        ' event.
        AddHandler Gui.GuiProgressChanged, AddressOf Me.UpdateProgress
        AddHandler ZsButton.ButtonProgrssChanged, AddressOf Me.UpdateProgress
        AddHandler StageButtonRectangles.StageProgressChanged, AddressOf Me.UpdateProgress
        LoadGuis()
        RemoveHandler Gui.GuiProgressChanged, AddressOf Me.UpdateProgress
        RemoveHandler ZsButton.ButtonProgrssChanged, AddressOf Me.UpdateProgress
        RemoveHandler StageButtonRectangles.StageProgressChanged, AddressOf Me.UpdateProgress
        ' Taken right after the handlers are removed, so the time covers LoadGuis together with
        ' the progress repaints it triggers.
        ProcessTimer = Now() - LastTimer
        ' Replacing the comma keeps the decimal separator a dot under cultures, such as Turkish,
        ' that format decimals with a comma. The same applies to every timing line below.
        Console.WriteLine(vbNewLine & "LoadGuis: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        ' LoadObjects reports its steps directly and is not timed for the console.
        LoadObjects()

        ' The score board is created only after all Guis exist, and it is initialised by a
        ' separate call. Each of the two steps counts once on the bar.
        GameStat = New ScoreBoardClass()
        UpdateProgress()
        GameStat.Startup_Initialise()
        UpdateProgress()

        ' The main form is placed on the chosen screen before it is shown. The splash is disposed
        ' only after that.
        AppForm.Bounds = AppBounds
        ' Bounds is set before Show, so AppForm first appears on the chosen screen at the chosen
        ' size.
        AppForm.Show()

        ' Closes and releases this splash form from inside its own Tick handler. Every progress
        ' hook was removed before this point, so no loader event can call UpdateProgress on it
        ' afterwards.
        MyBase.Dispose()

    End Sub

    ''' <summary>
    ''' Builds the opening and main backgrounds at the full size of the chosen screen.
    ''' </summary>
    Private Sub LoadBackgrounds()

        ' Backgrounds are rendered once at the screen's own size, so later drawing needs no
        ' scaling. The source images are read as 3840x2160, twice the 1920x1080 reference.
        BgOpening = New Bitmap(AppBounds.Width, AppBounds.Height, Imaging.PixelFormat.Format32bppArgb)
        ' Each UpdateProgress in this method counts as one step, eleven in all, whatever the line
        ' before it costs.
        UpdateProgress()
        ' GdiPath is applied to the full path before Image.FromFile. The resulting Image is stored
        ' in the Bitmap field through VB's implicit conversion.
        Tbmp = Image.FromFile(GdiPath(AppRoot & "res\opening.zsb"))
        UpdateProgress()
        ' G is a shared Graphics variable reused by every loader in this form. Each
        ' Graphics.FromImage here is paired with a G.Dispose before G is assigned again.
        G = Graphics.FromImage(BgOpening)
        UpdateProgress()
        ' The source rectangle is fixed at 3840x2160, so an image of another size is not fitted by
        ' its own dimensions. On a 1920x1080 screen, each 2x2 block of source pixels becomes one
        ' target pixel.
        G.DrawImage(Tbmp, New Rectangle(0, 0, AppBounds.Width, AppBounds.Height), New Rectangle(0, 0, 3840, 2160), GraphicsUnit.Pixel)
        UpdateProgress()
        ' Image.FromFile keeps the file open until the image is disposed, so disposing Tbmp here
        ' also releases res\opening.zsb.
        Tbmp.Dispose()
        UpdateProgress()
        G.Dispose()
        UpdateProgress()

        ' Built in the same way as BgOpening. Only the source file differs.
        BgMain = New Bitmap(AppBounds.Width, AppBounds.Height, Imaging.PixelFormat.Format32bppArgb)
        UpdateProgress()
        Tbmp = Image.FromFile(GdiPath(AppRoot & "res\main.zsb"))
        UpdateProgress()
        G = Graphics.FromImage(BgMain)
        UpdateProgress()
        ' Uses the same fixed 3840x2160 source rectangle as the opening background, scaled to the
        ' full chosen screen.
        G.DrawImage(Tbmp, New Rectangle(0, 0, AppBounds.Width, AppBounds.Height), New Rectangle(0, 0, 3840, 2160), GraphicsUnit.Pixel)
        UpdateProgress()
        Tbmp.Dispose()
        UpdateProgress()
        G.Dispose()

    End Sub


    ''' <summary>
    ''' Cuts the object sheets into separate bitmaps sized for the current screen.
    ''' </summary>
    Private Sub LoadObjects()

        ' Image.FromFile keeps objects.zso open until ObjectSheet is disposed, after the tile
        ' loop.
        Dim ObjectSheet As Bitmap = Image.FromFile(GdiPath(AppRoot & "res\objects.zso"))
        UpdateProgress()
        ' Rectangle is a structure, so Nothing gives an empty rectangle whose fields are filled in
        ' the loop.
        Dim Src As Rectangle = Nothing
        UpdateProgress()
        ' Every tile is drawn at the origin of its own bitmap, so one target rectangle serves all
        ' of them.
        Dim Trg As New Rectangle(0, 0, 128 * AppScale.Width, 128 * AppScale.Height)
        ' On a 1280x720 screen this is 128 * 0.6667, about 85.3 pixels each way. The Rectangle
        ' constructor converts that to the Integer 85.
        UpdateProgress()
        ' The object sheet is a grid of 25 rows by 20 columns of 128-pixel tiles, at least
        ' 2560x3200 pixels. Tiles are stored in Objects by row, so row 3, column 7 is index 67.
        ' The Objects array needs at least 500 entries.
        For Ocy As Integer = 0 To 24
            For Ocx As Integer = 0 To 19
                ' Each tile gets its own bitmap at the Trg size. The source tile is always 128
                ' pixels square, so tiles shrink on screens below the reference size and grow on
                ' larger ones.
                Objects(Ocy * 20 + Ocx) = New Bitmap(128 * AppScale.Width, 128 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
                ' There are eight steps per tile over 500 tiles, so this loop accounts for 4000 of
                ' the bar's steps.
                UpdateProgress()
                ' A fresh Graphics object is created for each tile and disposed at the end of the
                ' same pass.
                G = Graphics.FromImage(Objects(Ocy * 20 + Ocx))
                UpdateProgress()
                ' Only X and Y change from tile to tile. Width and Height are set to the same 128
                ' on every pass. The tile in row 3, column 7 reads from (7 * 128, 3 * 128) = (896,
                ' 384).
                Src.X = Ocx * 128
                UpdateProgress()
                Src.Y = Ocy * 128
                UpdateProgress()
                Src.Width = 128
                UpdateProgress()
                Src.Height = 128
                UpdateProgress()
                ' GraphicsUnit.Pixel makes Src a pixel rectangle on the sheet, so the sheet's DPI
                ' setting does not change which area is copied.
                G.DrawImage(ObjectSheet, Trg, Src, GraphicsUnit.Pixel)
                UpdateProgress()
                G.Dispose()
                UpdateProgress()
            Next
        Next
        ' Released only after all 500 tiles are drawn, because every tile reads from it.
        ObjectSheet.Dispose()
        UpdateProgress()

        ' The same variable is reused for the second sheet, now that the first sheet has been
        ' disposed.
        ObjectSheet = Image.FromFile(GdiPath(AppRoot & "res\reviewobjects.zso"))
        UpdateProgress()
        ' The reviewobjects sheet is read at twice the target size: 200x200 becomes 100x100,
        ' 360x120 becomes 180x60 and 160x80 becomes 80x40. Each result is then scaled by AppScale.
        ReviewObjects(0) = New Bitmap(100 * AppScale.Width, 100 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        UpdateProgress()
        ' Entries 1 to 3 have the same size and read three neighbouring 360x120 strips of the
        ' sheet.
        ReviewObjects(1) = New Bitmap(180 * AppScale.Width, 60 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        UpdateProgress()
        ReviewObjects(2) = New Bitmap(180 * AppScale.Width, 60 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        UpdateProgress()
        ReviewObjects(3) = New Bitmap(180 * AppScale.Width, 60 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        UpdateProgress()
        ReviewObjects(4) = New Bitmap(80 * AppScale.Width, 40 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        UpdateProgress()
        G = Graphics.FromImage(ReviewObjects(0))
        UpdateProgress()
        ' The target is the bitmap's own Width and Height, so the scaled size set above is used
        ' without computing it again. The source is the 200x200 square at the sheet's top left.
        G.DrawImage(ObjectSheet, New Rectangle(0, 0, ReviewObjects(0).Width, ReviewObjects(0).Height), New Rectangle(0, 0, 200, 200), GraphicsUnit.Pixel)
        UpdateProgress()
        G.Dispose()
        UpdateProgress()
        G = Graphics.FromImage(ReviewObjects(1))
        UpdateProgress()
        ' The three strips sit side by side on the top band at x 200, 560 and 920. Each starts
        ' where the previous one ends: 200 + 360 = 560 and 560 + 360 = 920.
        G.DrawImage(ObjectSheet, New Rectangle(0, 0, ReviewObjects(1).Width, ReviewObjects(1).Height), New Rectangle(200, 0, 360, 120), GraphicsUnit.Pixel)
        UpdateProgress()
        G.Dispose()
        UpdateProgress()
        G = Graphics.FromImage(ReviewObjects(2))
        UpdateProgress()
        G.DrawImage(ObjectSheet, New Rectangle(0, 0, ReviewObjects(2).Width, ReviewObjects(2).Height), New Rectangle(560, 0, 360, 120), GraphicsUnit.Pixel)
        UpdateProgress()
        G.Dispose()
        UpdateProgress()
        G = Graphics.FromImage(ReviewObjects(3))
        UpdateProgress()
        G.DrawImage(ObjectSheet, New Rectangle(0, 0, ReviewObjects(3).Width, ReviewObjects(3).Height), New Rectangle(920, 0, 360, 120), GraphicsUnit.Pixel)
        UpdateProgress()
        G.Dispose()
        UpdateProgress()
        G = Graphics.FromImage(ReviewObjects(4))
        UpdateProgress()
        ' This source lies at (200, 120), directly under the first strip, whose band ends at y
        ' 120.
        G.DrawImage(ObjectSheet, New Rectangle(0, 0, ReviewObjects(4).Width, ReviewObjects(4).Height), New Rectangle(200, 120, 160, 80), GraphicsUnit.Pixel)
        UpdateProgress()
        G.Dispose()
        UpdateProgress()
        ' Released after the five ReviewObjects bitmaps are drawn. Each of them used its own
        ' Graphics, disposed before the next was created.
        ObjectSheet.Dispose()
        UpdateProgress()

    End Sub


    ''' <summary>
    ''' Builds the Guis, input controls and buttons used by AppForm. Most are created hidden and
    ''' disabled.
    ''' </summary>
    Private Sub LoadGuis()

        ' Font sizes scale with screen height only. For example, 23.3 points becomes about 15.5 on
        ' a 720-pixel-high screen.
        TextBoxFont = New Font("Arial", 23.3 * AppScale.Height)
        ' Created once and shared by every text box below.
        UpdateProgress()
        ' The combo boxes and the date picker below use this smaller font: 19 points at 1080
        ' pixels, or about 12.7 at 720.
        ComboBoxFont = New Font("Arial", 19 * AppScale.Height)
        UpdateProgress()
        UpdateProgress()

        ' Resets the timer, so the first console line covers only GuiLogin and its controls.
        LastTimer = Now()
        ' Gui target rectangles are in 1920x1080 reference pixels, and their source rectangles are
        ' twice as large (820x710 from 1640x1420). This dialog's centre is (550 + 410, 185 + 355)
        ' = (960, 540), the reference screen centre, like most dialogs below. The path list and
        ' the type-code list pair up by index and must stay the same length, 13 here.
        GuiLogin = New Gui("guilogin", New Rectangle(550, 185, 820, 710), New Rectangle(0, 0, 1640, 1420), _
                           New Rectangle() {New Rectangle(595, 230, 100, 100), New Rectangle(595, 320, 100, 100), _
                                            New Rectangle(595, 600, 100, 100), New Rectangle(595, 690, 100, 100), _
                                            New Rectangle(595, 750, 100, 100), New Rectangle(1225, 230, 100, 100), _
                                            New Rectangle(1225, 320, 100, 100), New Rectangle(1225, 600, 100, 100), _
                                            New Rectangle(1225, 690, 100, 100), New Rectangle(1225, 750, 100, 100), _
                                            New Rectangle(645, 230, 630, 620), New Rectangle(595, 370, 730, 280), _
                                            New Rectangle(595, 740, 730, 60)}, New String() {"e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "r", "r", "r"}, _
                           TrText(108), TrText(1), New Rectangle(95, 55, 630, 80))
        ' The final rectangle passed to the constructor, (95, 55, 630, 80), leaves 95 pixels on
        ' each side of the 820-wide frame: 95 + 630 + 95 = 820.
        UpdateProgress()
        ' Hidden and disabled before being added to Guis, so the dialog starts out neither shown
        ' nor active.
        GuiLogin.Visible = False
        UpdateProgress()
        GuiLogin.Enabled = False
        UpdateProgress()
        ' Guis is the shared list that every dialog below joins. The order of the Add calls sets
        ' each dialog's position in it.
        Guis.Add(GuiLogin)
        UpdateProgress()

        ' Input controls are created hidden on AppForm and listed in the owning Gui's GuiControls.
        ' Fields in one dialog use rows at reference y 342, 442, 542 and 642, 100 pixels apart.
        TxtLoginName = New TextBox
        UpdateProgress()
        With TxtLoginName
            ' Visible is cleared before Parent is set, so the box is never shown on AppForm while
            ' it is still being configured.
            .Visible = False
            UpdateProgress()
            ' Setting Parent adds the box to AppForm's Controls collection. From then on AppForm
            ' owns the box and disposes it along with itself.
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            ' Left and width scale by the width factor, and top by the height factor. For example,
            ' 772 becomes 515 on a 1280-wide screen.
            .Left = 772 * AppScale.Width
            UpdateProgress()
            ' In this dialog the login name takes the second field row, y 442, and the password
            ' the third, y 542. The first row, 342, is not used.
            .Top = 442 * AppScale.Height
            UpdateProgress()
            ' At 406 reference pixels wide, the box spans x 772 to 1178 on the reference screen.
            ' That lies inside the dialog's frame, which runs from 550 to 1370.
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            ' The login name gets TabIndex 0 and the password gets 1, so Tab moves from the name
            ' to the password.
            .TabIndex = 0
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            ' Each control below gets its own Tag number, 6 here and 7 for the password, and no
            ' two of the controls built in this method share one.
            .Tag = 6
            UpdateProgress()
            .Name = "TxtLoginName"
            ' Focus gain and loss go to ExplainControl and UnExplainControl, keys go to
            ' HandleKeyPress and edits go to HandleTextChanged. Most controls below repeat this
            ' set and swap one handler where a comment says so.
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            AddHandler .TextChanged, AddressOf AppForm.HandleTextChanged
            UpdateProgress()
        End With
        ' GuiControls ties the box to GuiLogin. The box itself stays hidden, because nothing in
        ' this method makes it visible.
        GuiLogin.GuiControls.Add(TxtLoginName)
        UpdateProgress()

        TxtPassword = New TextBox
        With TxtPassword
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 542 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            ' Typed characters are shown as the system password character, while the Text property
            ' still holds the real input.
            .UseSystemPasswordChar = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 7
            UpdateProgress()
            .Name = "TxtPassword"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            AddHandler .TextChanged, AddressOf AppForm.HandleTextChanged
            UpdateProgress()
        End With
        GuiLogin.GuiControls.Add(TxtPassword)
        UpdateProgress()

        ' This ZsButton takes its art by name ("cancel"), whereas the menu buttons further down
        ' pass a loaded Bitmap. The path square is the 140-pixel bounds inset by 20 on each side:
        ' (625 + 20, 700 + 20) with size 100.
        BtnLoginCancel = New ZsButton("Login cancelled", "cancel", False, _
                                      New Rectangle(625, 700, 140, 140), New Rectangle(0, 0, 840, 280), _
                                      New Rectangle() {New Rectangle(645, 720, 100, 100)}, New String() {"e"}, _
                                      TrText(2), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        ' The four login buttons share y 700 and sit at x 625, 815, 965 and 1155, each with a path
        ' square inset by 20.
        BtnLoginNew = New ZsButton("New user request", "add", False, _
                                   New Rectangle(815, 700, 140, 140), New Rectangle(0, 0, 840, 280), _
                                   New Rectangle() {New Rectangle(835, 720, 100, 100)}, New String() {"e"}, _
                                      TrText(3), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        BtnLoginForgot = New ZsButton("Forgot password", "question", False, _
                                      New Rectangle(965, 700, 140, 140), New Rectangle(0, 0, 840, 280), _
                                      New Rectangle() {New Rectangle(985, 720, 100, 100)}, New String() {"e"}, _
                                      TrText(4), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        BtnLoginAccept = New ZsButton("Login request", "okay", False, _
                                      New Rectangle(1155, 700, 140, 140), New Rectangle(0, 0, 840, 280), _
                                      New Rectangle() {New Rectangle(1175, 720, 100, 100)}, New String() {"e"}, _
                                      TrText(5), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        ' The buttons are added from left to right: cancel, new user, forgot and accept.
        GuiLogin.GuiButtons.Add(BtnLoginCancel)
        UpdateProgress()
        GuiLogin.GuiButtons.Add(BtnLoginNew)
        UpdateProgress()
        GuiLogin.GuiButtons.Add(BtnLoginForgot)
        UpdateProgress()
        GuiLogin.GuiButtons.Add(BtnLoginAccept)
        UpdateProgress()
        ' Now() - LastTimer gives a TimeSpan. TotalMilliseconds keeps the fraction that the
        ' "0.0000" format prints.
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiLogin: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' This dialog has the same 820 width and centre as the login dialog but is 790 tall from y
        ' 145: 145 + 395 = 540. Its path list has the same shape as GuiLogin's, with the top
        ' entries shifted up by 40 and the bottom ones down by 40.
        GuiNewUser1 = New Gui("guinewuser1", New Rectangle(550, 145, 820, 790), New Rectangle(0, 0, 1640, 1580), _
                           New Rectangle() {New Rectangle(595, 190, 100, 100), New Rectangle(595, 280, 100, 100), _
                                            New Rectangle(595, 640, 100, 100), New Rectangle(595, 730, 100, 100), _
                                            New Rectangle(595, 790, 100, 100), New Rectangle(1225, 190, 100, 100), _
                                            New Rectangle(1225, 280, 100, 100), New Rectangle(1225, 640, 100, 100), _
                                            New Rectangle(1225, 730, 100, 100), New Rectangle(1225, 790, 100, 100), _
                                            New Rectangle(645, 190, 630, 700), New Rectangle(595, 330, 730, 360), _
                                            New Rectangle(595, 780, 730, 60)}, New String() {"e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "r", "r", "r"}, _
                           "bura nere 1", TrText(8), New Rectangle(95, 55, 630, 80))
        UpdateProgress()
        GuiNewUser1.Visible = False
        UpdateProgress()
        GuiNewUser1.Enabled = False
        UpdateProgress()
        Guis.Add(GuiNewUser1)
        UpdateProgress()

        TxtMailAddress = New TextBox
        UpdateProgress()
        With TxtMailAddress
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            ' The first row, y 342, is used here, so this page fills all four field rows: 342,
            ' 442, 542 and 642.
            .Top = 342 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 0
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 11
            UpdateProgress()
            .Name = "TxtMailAddress"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            ' The e-mail box sends its text changes to IsValidEmail instead of HandleTextChanged.
            AddHandler .TextChanged, AddressOf AppForm.IsValidEmail
            UpdateProgress()
        End With
        GuiNewUser1.GuiControls.Add(TxtMailAddress)
        UpdateProgress()

        TxtUserName = New TextBox
        With TxtUserName
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 442 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 12
            UpdateProgress()
            .Name = "TxtUserName"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            AddHandler .TextChanged, AddressOf AppForm.HandleTextChanged
            UpdateProgress()
            ' This box has two LostFocus handlers. They run in the order added: UnExplainControl
            ' first, then UserExists.
            AddHandler .LostFocus, AddressOf AppForm.UserExists
            UpdateProgress()
        End With
        GuiNewUser1.GuiControls.Add(TxtUserName)
        UpdateProgress()

        TxtUserPassword = New TextBox
        With TxtUserPassword
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 542 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            .UseSystemPasswordChar = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 13
            UpdateProgress()
            .Name = "TxtUserPassword"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            ' Both password boxes use IsValidPass, so an edit in either one triggers the check.
            AddHandler .TextChanged, AddressOf AppForm.IsValidPass
            UpdateProgress()
        End With
        GuiNewUser1.GuiControls.Add(TxtUserPassword)
        UpdateProgress()

        TxtUserPasswordC = New TextBox
        With TxtUserPasswordC
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            ' The confirmation box takes the fourth row, 642, directly under the password box at
            ' 542.
            .Top = 642 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            .UseSystemPasswordChar = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 14
            UpdateProgress()
            .Name = "TxtUserPasswordC"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            AddHandler .TextChanged, AddressOf AppForm.IsValidPass
            UpdateProgress()
        End With
        GuiNewUser1.GuiControls.Add(TxtUserPasswordC)
        UpdateProgress()

        ' The page buttons sit at y 740, 40 lower than the login buttons, to match the taller
        ' frame. Their path squares are again inset by 20, at (645, 760).
        BtnPrevious1 = New ZsButton("Previous", "previous", False, _
                                    New Rectangle(625, 740, 140, 140), New Rectangle(0, 0, 840, 280), _
                                    New Rectangle() {New Rectangle(645, 760, 100, 100)}, New String() {"e"}, _
                                    TrText(9), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        ' Next sits at x 1155, where the login accept button is, and Previous at 625, where login
        ' cancel is.
        BtnNext1 = New ZsButton("Next", "next", False, _
                                New Rectangle(1155, 740, 140, 140), New Rectangle(0, 0, 840, 280), _
                                New Rectangle() {New Rectangle(1175, 760, 100, 100)}, New String() {"e"}, _
                                      TrText(10), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        ' Previous is added before Next, so it comes first in GuiButtons.
        GuiNewUser1.GuiButtons.Add(BtnPrevious1)
        UpdateProgress()
        GuiNewUser1.GuiButtons.Add(BtnNext1)
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiNewUser1: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' GuiNewUser2 to GuiNewUser4 repeat GuiNewUser1's frame and path lists exactly. Only the
        ' strings passed at the end differ.
        GuiNewUser2 = New Gui("guinewuser2", New Rectangle(550, 145, 820, 790), New Rectangle(0, 0, 1640, 1580), _
                           New Rectangle() {New Rectangle(595, 190, 100, 100), New Rectangle(595, 280, 100, 100), _
                                            New Rectangle(595, 640, 100, 100), New Rectangle(595, 730, 100, 100), _
                                            New Rectangle(595, 790, 100, 100), New Rectangle(1225, 190, 100, 100), _
                                            New Rectangle(1225, 280, 100, 100), New Rectangle(1225, 640, 100, 100), _
                                            New Rectangle(1225, 730, 100, 100), New Rectangle(1225, 790, 100, 100), _
                                            New Rectangle(645, 190, 630, 700), New Rectangle(595, 330, 730, 360), _
                                            New Rectangle(595, 780, 730, 60)}, New String() {"e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "r", "r", "r"}, _
                           "bura nere 2", TrText(17), New Rectangle(95, 55, 630, 80))
        UpdateProgress()
        GuiNewUser2.Visible = False
        UpdateProgress()
        GuiNewUser2.Enabled = False
        UpdateProgress()
        Guis.Add(GuiNewUser2)
        UpdateProgress()

        TxtFullName = New TextBox
        UpdateProgress()
        With TxtFullName
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 342 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 0
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 20
            UpdateProgress()
            .Name = "TxtFullName"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            ' Full-name edits go to IsValidNameSurname instead of HandleTextChanged.
            AddHandler .TextChanged, AddressOf AppForm.IsValidNameSurname
            UpdateProgress()
        End With
        GuiNewUser2.GuiControls.Add(TxtFullName)
        UpdateProgress()

        TxtNickName = New TextBox
        With TxtNickName
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 442 * AppScale.Height
            ' The nickname takes row 442, under the full name at 342. Gender and birthday follow
            ' at 542 and 642.
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 21
            UpdateProgress()
            .Name = "TxtNickName"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            ' Nickname edits go to IsValidNickName instead of HandleTextChanged.
            AddHandler .TextChanged, AddressOf AppForm.IsValidNickName
            UpdateProgress()
        End With
        GuiNewUser2.GuiControls.Add(TxtNickName)
        UpdateProgress()

        CmbGender = New ComboBox
        With CmbGender
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            ' DropDownList limits the value to list items, and autocomplete draws on those same
            ' items.
            .DropDownStyle = ComboBoxStyle.DropDownList
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 542 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = ComboBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 27
            UpdateProgress()
            .Name = "CmbGender"
            .AutoCompleteSource = AutoCompleteSource.ListItems
            ' SuggestAppend both opens a list of matching items and completes the typed text
            ' inline with the first match.
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
        End With
        GuiNewUser2.GuiControls.Add(CmbGender)
        UpdateProgress()

        ' The date picker gets no TextChanged hook. Only the focus and key handlers are attached
        ' to it.
        DtpBirthDay = New DateTimePicker
        With DtpBirthDay
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 642 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            ' The picker uses ComboBoxFont, not TextBoxFont, so it matches the combo boxes on the
            ' same page.
            .Font = ComboBoxFont
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 28
            UpdateProgress()
            .Name = "DtpBirthDay"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
        End With
        GuiNewUser2.GuiControls.Add(DtpBirthDay)
        UpdateProgress()

        ' These buttons have the same positions as on the first page. Only the TrText indices, 18
        ' and 19, change.
        BtnPrevious2 = New ZsButton("Previous", "previous", False, _
                                    New Rectangle(625, 740, 140, 140), New Rectangle(0, 0, 840, 280), _
                                    New Rectangle() {New Rectangle(645, 760, 100, 100)}, New String() {"e"}, _
                                    TrText(18), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        BtnNext2 = New ZsButton("Next", "next", False, _
                                New Rectangle(1155, 740, 140, 140), New Rectangle(0, 0, 840, 280), _
                                New Rectangle() {New Rectangle(1175, 760, 100, 100)}, New String() {"e"}, _
                                      TrText(19), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        GuiNewUser2.GuiButtons.Add(BtnPrevious2)
        UpdateProgress()
        GuiNewUser2.GuiButtons.Add(BtnNext2)
        UpdateProgress()

        ' The language code goes into a T-SQL N'' literal with single quotes doubled, so a quote
        ' in the value stays inside the string. DisplayMember names one of the columns passed
        ' along with the query.
        CmbGender.DataSource = Retrieve("dbo.genderlist N'" & AppLang.Replace("'", "''") & "'", {"GenderID", "GenderText"})
        UpdateProgress()
        ' DisplayMember picks the column shown in the list. The GenderID column stays available on
        ' each row behind the displayed text.
        CmbGender.DisplayMember = "GenderText"
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiNewUser2: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        GuiNewUser3 = New Gui("guinewuser3", New Rectangle(550, 145, 820, 790), New Rectangle(0, 0, 1640, 1580), _
                           New Rectangle() {New Rectangle(595, 190, 100, 100), New Rectangle(595, 280, 100, 100), _
                                            New Rectangle(595, 640, 100, 100), New Rectangle(595, 730, 100, 100), _
                                            New Rectangle(595, 790, 100, 100), New Rectangle(1225, 190, 100, 100), _
                                            New Rectangle(1225, 280, 100, 100), New Rectangle(1225, 640, 100, 100), _
                                            New Rectangle(1225, 730, 100, 100), New Rectangle(1225, 790, 100, 100), _
                                            New Rectangle(645, 190, 630, 700), New Rectangle(595, 330, 730, 360), _
                                            New Rectangle(595, 780, 730, 60)}, New String() {"e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "r", "r", "r"}, _
                           "bura nere 3", TrText(29), New Rectangle(95, 55, 630, 80))
        UpdateProgress()
        GuiNewUser3.Visible = False
        UpdateProgress()
        GuiNewUser3.Enabled = False
        UpdateProgress()
        Guis.Add(GuiNewUser3)
        UpdateProgress()

        CmbCountry = New ComboBox
        With CmbCountry
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            ' DropDownList means the user can only pick an existing country. Typing moves the
            ' selection through autocomplete and never adds a new value.
            .DropDownStyle = ComboBoxStyle.DropDownList
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            ' Country, city, district and village take rows 342, 442, 542 and 642, in the order of
            ' the selection chain.
            .Top = 342 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = ComboBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 32
            UpdateProgress()
            .Name = "CmbCountry"
            .AutoCompleteSource = AutoCompleteSource.ListItems
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            ' SelectionChangeCommitted fires only on a user's choice, not when code changes the
            ' selection. Country, city, district and school are chained this way. The city,
            ' district and school boxes get no data source here.
            AddHandler .SelectionChangeCommitted, AddressOf AppForm.FillCities
            UpdateProgress()
        End With
        GuiNewUser3.GuiControls.Add(CmbCountry)
        UpdateProgress()

        CmbCity = New ComboBox
        With CmbCity
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .DropDownStyle = ComboBoxStyle.DropDownList
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 442 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = ComboBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 33
            UpdateProgress()
            .Name = "CmbCity"
            .AutoCompleteSource = AutoCompleteSource.ListItems
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            ' A committed city choice calls FillDistricts, the next link of the chain.
            AddHandler .SelectionChangeCommitted, AddressOf AppForm.FillDistricts
            UpdateProgress()
        End With
        GuiNewUser3.GuiControls.Add(CmbCity)
        UpdateProgress()

        CmbDistrict = New ComboBox
        With CmbDistrict
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .DropDownStyle = ComboBoxStyle.DropDownList
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 542 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = ComboBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 34
            UpdateProgress()
            .Name = "CmbDistrict"
            .AutoCompleteSource = AutoCompleteSource.ListItems
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            ' A committed district choice calls FillSchools, the last link started from this page.
            AddHandler .SelectionChangeCommitted, AddressOf AppForm.FillSchools
            UpdateProgress()
        End With
        GuiNewUser3.GuiControls.Add(CmbDistrict)
        UpdateProgress()

        TxtVillage = New TextBox
        UpdateProgress()
        With TxtVillage
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 642 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 0
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 35
            UpdateProgress()
            .Name = "TxtVillage"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            ' Village edits go to IsValidVillage instead of HandleTextChanged.
            AddHandler .TextChanged, AddressOf AppForm.IsValidVillage
            UpdateProgress()
        End With
        GuiNewUser3.GuiControls.Add(TxtVillage)
        UpdateProgress()


        ' BtnPrevious3 and BtnNext3 use the same positions as on the first two pages.
        BtnPrevious3 = New ZsButton("Previous", "previous", False, _
                                    New Rectangle(625, 740, 140, 140), New Rectangle(0, 0, 840, 280), _
                                    New Rectangle() {New Rectangle(645, 760, 100, 100)}, New String() {"e"}, _
                                    TrText(30), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        BtnNext3 = New ZsButton("Next", "next", False, _
                                New Rectangle(1155, 740, 140, 140), New Rectangle(0, 0, 840, 280), _
                                New Rectangle() {New Rectangle(1175, 760, 100, 100)}, New String() {"e"}, _
                                      TrText(31), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        GuiNewUser3.GuiButtons.Add(BtnPrevious3)
        UpdateProgress()
        GuiNewUser3.GuiButtons.Add(BtnNext3)
        UpdateProgress()

        ' Filled after both page buttons exist. Setting DataSource does not raise
        ' SelectionChangeCommitted, so this assignment does not call FillCities.
        CmbCountry.DataSource = Retrieve("dbo.countrylist N'" & AppLang.Replace("'", "''") & "'", {"CountryID", "CountryCode", "CountryName"})
        UpdateProgress()
        CmbCountry.DisplayMember = "CountryName"
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiNewUser3: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The fourth page of the same frame. Its last button is a save button in the place where
        ' Next sits on the earlier pages.
        GuiNewUser4 = New Gui("guinewuser4", New Rectangle(550, 145, 820, 790), New Rectangle(0, 0, 1640, 1580), _
                           New Rectangle() {New Rectangle(595, 190, 100, 100), New Rectangle(595, 280, 100, 100), _
                                            New Rectangle(595, 640, 100, 100), New Rectangle(595, 730, 100, 100), _
                                            New Rectangle(595, 790, 100, 100), New Rectangle(1225, 190, 100, 100), _
                                            New Rectangle(1225, 280, 100, 100), New Rectangle(1225, 640, 100, 100), _
                                            New Rectangle(1225, 730, 100, 100), New Rectangle(1225, 790, 100, 100), _
                                            New Rectangle(645, 190, 630, 700), New Rectangle(595, 330, 730, 360), _
                                            New Rectangle(595, 780, 730, 60)}, New String() {"e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "r", "r", "r"}, _
                           "bura nere 3", TrText(22), New Rectangle(95, 55, 630, 80))
        UpdateProgress()
        GuiNewUser4.Visible = False
        UpdateProgress()
        GuiNewUser4.Enabled = False
        UpdateProgress()
        Guis.Add(GuiNewUser4)
        UpdateProgress()

        CmbIsStudent = New ComboBox
        With CmbIsStudent
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .DropDownStyle = ComboBoxStyle.DropDownList
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            ' Education status takes the first row. The school name, grade and class fill rows
            ' 442, 542 and 642.
            .Top = 342 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = ComboBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 25
            UpdateProgress()
            .Name = "CmbIsStudent"
            .AutoCompleteSource = AutoCompleteSource.ListItems
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
            ' A committed education status is passed on to IsStudent.
            AddHandler .SelectionChangeCommitted, AddressOf AppForm.IsStudent
            UpdateProgress()
        End With
        GuiNewUser4.GuiControls.Add(CmbIsStudent)
        UpdateProgress()

        CmbSchoolName = New ComboBox
        With CmbSchoolName
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .DropDownStyle = ComboBoxStyle.DropDownList
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 442 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = ComboBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 1
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 26
            UpdateProgress()
            .Name = "CmbSchoolName"
            .AutoCompleteSource = AutoCompleteSource.ListItems
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
        End With
        GuiNewUser4.GuiControls.Add(CmbSchoolName)
        UpdateProgress()

        TxtGrade = New TextBox
        UpdateProgress()
        With TxtGrade
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            ' Grade sits at 542 and class at 642, below the two combo boxes.
            .Top = 542 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 0
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 36
            UpdateProgress()
            .Name = "TxtGrade"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            ' Grade key presses go to NumericInput in place of HandleKeyPress.
            AddHandler .KeyPress, AddressOf AppForm.NumericInput
            UpdateProgress()
        End With
        GuiNewUser4.GuiControls.Add(TxtGrade)
        UpdateProgress()

        TxtClass = New TextBox
        UpdateProgress()
        With TxtClass
            .Visible = False
            UpdateProgress()
            .Parent = AppForm
            UpdateProgress()
            .BorderStyle = BorderStyle.None
            UpdateProgress()
            .Left = 772 * AppScale.Width
            UpdateProgress()
            .Top = 642 * AppScale.Height
            UpdateProgress()
            .Width = 406 * AppScale.Width
            UpdateProgress()
            .Font = TextBoxFont
            UpdateProgress()
            .MaxLength = 50
            UpdateProgress()
            .AcceptsReturn = True
            UpdateProgress()
            .BackColor = TextBackColor
            UpdateProgress()
            .ForeColor = TextForeColor
            UpdateProgress()
            .TabIndex = 0
            UpdateProgress()
            .TabStop = True
            UpdateProgress()
            .Tag = 37
            UpdateProgress()
            .Name = "TxtClass"
            AddHandler .GotFocus, AddressOf AppForm.ExplainControl
            UpdateProgress()
            AddHandler .LostFocus, AddressOf AppForm.UnExplainControl
            UpdateProgress()
            AddHandler .KeyPress, AddressOf AppForm.HandleKeyPress
            UpdateProgress()
        End With
        GuiNewUser4.GuiControls.Add(TxtClass)
        UpdateProgress()

        BtnPrevious4 = New ZsButton("Previous", "previous", False, _
                                    New Rectangle(625, 740, 140, 140), New Rectangle(0, 0, 840, 280), _
                                    New Rectangle() {New Rectangle(645, 760, 100, 100)}, New String() {"e"}, _
                                    TrText(30), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        ' BtnSave4 takes Next's place at x 1155 and uses the "okay" art, as the login accept
        ' button does.
        BtnSave4 = New ZsButton("Save", "okay", False, _
                                New Rectangle(1155, 740, 140, 140), New Rectangle(0, 0, 840, 280), _
                                New Rectangle() {New Rectangle(1175, 760, 100, 100)}, New String() {"e"}, _
                                      TrText(40), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        GuiNewUser4.GuiButtons.Add(BtnPrevious4)
        UpdateProgress()
        GuiNewUser4.GuiButtons.Add(BtnSave4)
        UpdateProgress()

        ' The query returns the IsStudent and EducationStatus columns, and only the second is
        ' displayed.
        CmbIsStudent.DataSource = Retrieve("dbo.EducationStatusList N'" & AppLang.Replace("'", "''") & "'", {"IsStudent", "EducationStatus"})
        UpdateProgress()
        CmbIsStudent.DisplayMember = "EducationStatus"
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiNewUser4: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The message screen covers the whole reference screen, with a 3840x2160 source and an
        ' empty title rectangle.
        GuiMsgBox = New Gui("guimessage", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"}, "", "", New Rectangle(0, 0, 0, 0))
        UpdateProgress()
        Guis.Add(GuiMsgBox)
        UpdateProgress()

        ' The four message buttons share y 700, like the login row. Cancel and No are on the left
        ' at x 435 and 535, and Yes and Ok on the right at 1245 and 1345.
        BtnMsgCancel = New ZsButton("MsgCancel", "cancel", False, _
                                    New Rectangle(435, 700, 140, 140), New Rectangle(0, 0, 840, 280), _
                                    New Rectangle() {New Rectangle(455, 720, 100, 100)}, New String() {"e"}, _
                                    TrText(109), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        BtnMsgNo = New ZsButton("MsgNo", "cancel", False, _
                                New Rectangle(535, 700, 140, 140), New Rectangle(0, 0, 840, 280), _
                                New Rectangle() {New Rectangle(555, 720, 100, 100)}, New String() {"e"}, _
                                      TrText(39), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        BtnMsgYes = New ZsButton("MsgYes", "okay", False, _
                                New Rectangle(1245, 700, 140, 140), New Rectangle(0, 0, 840, 280), _
                                New Rectangle() {New Rectangle(1265, 720, 100, 100)}, New String() {"e"}, _
                                      TrText(38), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        BtnMsgOk = New ZsButton("MsgOk", "okay", False, _
                                New Rectangle(1345, 700, 140, 140), New Rectangle(0, 0, 840, 280), _
                                New Rectangle() {New Rectangle(1365, 720, 100, 100)}, New String() {"e"}, _
                                      TrText(40), "", Nothing, "Impact", 18, Nothing)
        UpdateProgress()
        ' The buttons are added in the order cancel, no, yes and ok.
        GuiMsgBox.GuiButtons.Add(BtnMsgCancel)
        UpdateProgress()
        GuiMsgBox.GuiButtons.Add(BtnMsgNo)
        UpdateProgress()
        GuiMsgBox.GuiButtons.Add(BtnMsgYes)
        UpdateProgress()
        GuiMsgBox.GuiButtons.Add(BtnMsgOk)
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiMsgBox: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' GuiMenu takes 60 path rectangles with 60 type codes, matched by index. The first 18 are
        ' the menu button squares repeated in MenuBox3 below, so both lists have to change
        ' together.
        GuiMenu = New Gui(New Rectangle(0, 0, 1920, 1080), _
                         New Rectangle() {New Rectangle(298, 733, 124, 124), New Rectangle(448, 733, 124, 124), _
                                          New Rectangle(598, 733, 124, 124), New Rectangle(748, 733, 124, 124), _
                                          New Rectangle(898, 733, 124, 124), New Rectangle(1048, 733, 124, 124), _
                                          New Rectangle(1198, 733, 124, 124), New Rectangle(1348, 733, 124, 124), _
                                          New Rectangle(1498, 733, 124, 124), New Rectangle(448, 883, 124, 124), _
                                          New Rectangle(598, 883, 124, 124), New Rectangle(748, 883, 124, 124), _
                                          New Rectangle(1048, 883, 124, 124), New Rectangle(1198, 883, 124, 124), _
                                          New Rectangle(1348, 883, 124, 124), New Rectangle(223, 883, 124, 124), _
                                          New Rectangle(1573, 883, 124, 124), New Rectangle(898, 883, 124, 124), _
                                          New Rectangle(480, 130, 960, 520), New Rectangle(500, 110, 920, 560), _
                                          New Rectangle(480, 110, 440, 40), New Rectangle(480, 630, 440, 40), _
                                          New Rectangle(1400, 110, 440, 40), New Rectangle(1400, 630, 440, 40), _
                                          New Rectangle(680, 630, 440, 40), New Rectangle(720, 630, 440, 40), _
                                          New Rectangle(920, 630, 440, 40), New Rectangle(960, 630, 440, 40), _
                                          New Rectangle(1160, 630, 440, 40), New Rectangle(1200, 630, 440, 40), _
                                          New Rectangle(1615, 135, 195, 100), New Rectangle(1565, 135, 100, 100), _
                                          New Rectangle(1760, 135, 100, 100), New Rectangle(1615, 275, 195, 100), _
                                          New Rectangle(1565, 275, 100, 100), New Rectangle(1760, 275, 100, 100), _
                                          New Rectangle(1615, 415, 195, 100), New Rectangle(1565, 415, 100, 100), _
                                          New Rectangle(1760, 415, 100, 100), New Rectangle(10, 100, 70, 70), _
                                          New Rectangle(340, 100, 70, 70), New Rectangle(45, 100, 330, 70), _
                                          New Rectangle(10, 180, 70, 70), New Rectangle(340, 180, 70, 70), _
                                          New Rectangle(45, 180, 330, 70), New Rectangle(10, 260, 70, 70), _
                                          New Rectangle(340, 260, 70, 70), New Rectangle(45, 260, 330, 70), _
                                          New Rectangle(10, 340, 70, 70), New Rectangle(340, 340, 70, 70), _
                                          New Rectangle(45, 340, 330, 70), New Rectangle(10, 450, 70, 70), _
                                          New Rectangle(340, 450, 70, 70), New Rectangle(45, 450, 330, 70), _
                                          New Rectangle(10, 530, 70, 70), New Rectangle(340, 530, 70, 70), _
                                          New Rectangle(45, 530, 330, 70), New Rectangle(10, 610, 70, 70), _
                                          New Rectangle(340, 610, 70, 70), New Rectangle(45, 610, 330, 70)}, _
                         New String() {"e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "r", "r", "e", "e", "e", "e", "e", "e", "e", "e", "e", "e", "r", "e", "e", "r", "e", "e", "r", "e", "e", _
                                       "e", "e", "r", "e", "e", "r", "e", "e", "r", "e", "e", "r", "e", "e", "r", "e", "e", "r", "e", "e", "r"})
        ' GuiMenu is built with the shorter Gui constructor, which takes only bounds, paths and
        ' type codes, with no name or title strings.
        UpdateProgress()
        GuiMenu.Visible = False
        UpdateProgress()
        GuiMenu.Enabled = False
        UpdateProgress()
        Guis.Add(GuiMenu)
        UpdateProgress()

        ' The menu sheet is loaded once and passed as a Bitmap to all 18 buttons.
        Dim MainMenuBmp As Bitmap = Image.FromFile(GdiPath(AppRoot & "res\mainmenu.zbt"))
        UpdateProgress()
        ' An upper bound of 17 gives 18 entries, one per menu button.
        Dim MenuBox1(17) As Rectangle
        UpdateProgress()
        ' MenuBox2 holds the source cells on the sheet, MenuBox1 the enlarged button bounds and
        ' MenuBox3 the path squares.
        Dim MenuBox2(17) As Rectangle
        UpdateProgress()
        Dim MenuBox3(17) As Rectangle
        UpdateProgress()

        ' The first row has nine squares at y 733, spaced 150 apart from x 298 to 1498. The second
        ' row, at y 883, holds indices 9 to 17 out of left-to-right order: 448, 598, 748, 1048,
        ' 1198, 1348, then 223, 1573 and 898.
        MenuBox3(0) = New Rectangle(298, 733, 124, 124)
        UpdateProgress()
        MenuBox3(1) = New Rectangle(448, 733, 124, 124)
        UpdateProgress()
        MenuBox3(2) = New Rectangle(598, 733, 124, 124)
        UpdateProgress()
        MenuBox3(3) = New Rectangle(748, 733, 124, 124)
        UpdateProgress()
        MenuBox3(4) = New Rectangle(898, 733, 124, 124)
        UpdateProgress()
        MenuBox3(5) = New Rectangle(1048, 733, 124, 124)
        UpdateProgress()
        MenuBox3(6) = New Rectangle(1198, 733, 124, 124)
        UpdateProgress()
        MenuBox3(7) = New Rectangle(1348, 733, 124, 124)
        UpdateProgress()
        MenuBox3(8) = New Rectangle(1498, 733, 124, 124)
        UpdateProgress()
        MenuBox3(9) = New Rectangle(448, 883, 124, 124)
        UpdateProgress()
        MenuBox3(10) = New Rectangle(598, 883, 124, 124)
        UpdateProgress()
        MenuBox3(11) = New Rectangle(748, 883, 124, 124)
        UpdateProgress()
        MenuBox3(12) = New Rectangle(1048, 883, 124, 124)
        UpdateProgress()
        MenuBox3(13) = New Rectangle(1198, 883, 124, 124)
        UpdateProgress()
        MenuBox3(14) = New Rectangle(1348, 883, 124, 124)
        UpdateProgress()
        MenuBox3(15) = New Rectangle(223, 883, 124, 124)
        UpdateProgress()
        MenuBox3(16) = New Rectangle(1573, 883, 124, 124)
        UpdateProgress()
        MenuBox3(17) = New Rectangle(898, 883, 124, 124)
        UpdateProgress()

        Dim BtnMenuText As String = ""
        UpdateProgress()
        ' Index 17 takes its text from TrText(110), and the others use TrText(53 + M), which runs
        ' from 53 to 69. Only the branch for the other indices counts a step there.
        For M As Integer = 0 To 17
            If M = 17 Then
                BtnMenuText = TrText(110)
            Else
                BtnMenuText = TrText(53 + M)
                UpdateProgress()
            End If
            ' Button bounds are the path square grown by 13 pixels on every side. For example,
            ' (298, 733, 124, 124) becomes (285, 720, 150, 150).
            MenuBox1(M) = New Rectangle(MenuBox3(M).X - 13, MenuBox3(M).Y - 13, MenuBox3(M).Width + 26, MenuBox3(M).Height + 26)
            UpdateProgress()
            ' Each button's art is a 1200x400 cell in a two-column sheet, with even buttons on the
            ' left, odd buttons on the right, and one row per pair. Button 5 reads (1200, 800),
            ' and 18 buttons need a sheet of at least 2400x3600.
            MenuBox2(M) = New Rectangle((M Mod 2) * 1200, (M \ 2) * 400, 1200, 400)
            UpdateProgress()
            ' Each button is named "Menu " plus its index, so button 5 is "Menu 5". Its single
            ' path square is MenuBox3(M), the same square given to GuiMenu at the same index.
            BtnMenu(M) = New ZsButton("Menu " & CStr(M), MainMenuBmp, False, MenuBox1(M), MenuBox2(M), New Rectangle() {MenuBox3(M)}, New String() {"e"}, BtnMenuText, "", Nothing, "Impact", 18, Nothing)
            UpdateProgress()
            GuiMenu.GuiButtons.Add(BtnMenu(M))
            UpdateProgress()
            ' Hidden and disabled after joining GuiMenu, like the menu itself.
            BtnMenu(M).Visible = False
            UpdateProgress()
            BtnMenu(M).Enabled = False
            UpdateProgress()
        Next

        ' This direct DoEvents pumps pending messages without going through the repaint test in
        ' UpdateProgress.
        Application.DoEvents()
        UpdateProgress()
        ' The sheet is released once all 18 buttons are built. A later button that needs it has to
        ' load it again.
        MainMenuBmp.Dispose()
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiMenu: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' GuiReadBoard covers the full reference screen. The last rectangle, 1920x80, spans the
        ' top 80 pixels.
        GuiReadBoard = New Gui("guireadboard", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"}, "", "", New Rectangle(0, 0, 1920, 80))
        UpdateProgress()
        Guis.Add(GuiReadBoard)
        UpdateProgress()
        GuiReadBoard.Visible = False
        UpdateProgress()
        GuiReadBoard.Enabled = False
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiReadBoard: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The frame, 1520x980 from (200, 50), is centred: 200 + 760 = 960 and 50 + 490 = 540. Its
        ' single path area is inset by 100 on each side, giving (300, 150, 1320, 780).
        GuiStoryInfo = New Gui("guistoryinfo", New Rectangle(200, 50, 1520, 980), New Rectangle(0, 0, 3040, 1960), _
                           New Rectangle() {New Rectangle(300, 150, 1320, 780)}, New String() {"r"}, "", "", New Rectangle(300, 150, 1320, 60))
        UpdateProgress()
        Guis.Add(GuiStoryInfo)
        UpdateProgress()
        GuiStoryInfo.Visible = False
        UpdateProgress()
        GuiStoryInfo.Enabled = False
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiStoryInfo: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        GuiStoryQuestions = New Gui("guiquestion", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"}, "", "", New Rectangle(0, 0, 1920, 50))
        UpdateProgress()
        Guis.Add(GuiStoryQuestions)
        UpdateProgress()
        GuiStoryQuestions.Visible = False
        UpdateProgress()
        GuiStoryQuestions.Enabled = False
        UpdateProgress()

        ' Ten true/false pairs, one per question row, 75 pixels apart; question 3 sits at y = 185
        ' + 225 = 410. The true button reads the lower 160-pixel band of the sheet and the false
        ' button the upper one.
        For Q As Integer = 0 To 9
            ' True buttons sit at x 1685 and false buttons at 1765, 80 apart, so the two buttons
            ' of a pair touch edge to edge. Their paths are inset by 10 to 60-pixel squares.
            BtnQuestions(Q, 0) = New ZsButton("True" & CStr(Q), "trueorfalse", True, _
                                           New Rectangle(1685, 185 + (Q * 75), 80, 80), New Rectangle(0, 160, 960, 160), _
                                           New Rectangle() {New Rectangle(1695, 195 + (Q * 75), 60, 60)}, New String() {"e"}, _
                                           TrText(78), "", Nothing, "Impact", 18, Nothing)
            BtnQuestions(Q, 1) = New ZsButton("False" & CStr(Q), "trueorfalse", True, _
                                           New Rectangle(1765, 185 + (Q * 75), 80, 80), New Rectangle(0, 0, 960, 160), _
                                           New Rectangle() {New Rectangle(1775, 195 + (Q * 75), 60, 60)}, New String() {"e"}, _
                                           TrText(79), "", Nothing, "Impact", 18, Nothing)
            ' Each button lists its partner in BoundButtons, so the two refer to each other in
            ' both directions.
            BtnQuestions(Q, 0).BoundButtons.Add(BtnQuestions(Q, 1))
            BtnQuestions(Q, 1).BoundButtons.Add(BtnQuestions(Q, 0))
            ' Both buttons of a pair are added, true first, so GuiButtons alternates true and
            ' false for questions 0 to 9.
            GuiStoryQuestions.GuiButtons.Add(BtnQuestions(Q, 0))
            GuiStoryQuestions.GuiButtons.Add(BtnQuestions(Q, 1))
        Next

        ' The path is two 50-pixel end squares plus a 450-pixel middle band, together spanning x
        ' 710 to 1210.
        BtnQuestionsCompleted = New ZsButton("questionscompleted", "questionscompleted", False, _
                                        New Rectangle(660, 930, 600, 100), New Rectangle(0, 0, 3600, 200), _
                                        New Rectangle() {New Rectangle(710, 955, 50, 50), New Rectangle(735, 955, 450, 50), New Rectangle(1160, 955, 50, 50)}, _
                                        New String() {"e", "r", "e"}, TrText(117), TrText(117), New Rectangle(75, 25, 450, 50), "Impact", 24, Brushes.White)

        ' Added after the twenty question buttons, so it comes last in GuiButtons.
        GuiStoryQuestions.GuiButtons.Add(BtnQuestionsCompleted)

        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiStoryQuestions: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The 1100x700 frame is centred: 410 + 550 = 960 and 190 + 350 = 540. Its path is inset by
        ' 50, giving (460, 240, 1000, 600).
        GuiReadReview = New Gui("guireadreview", New Rectangle(410, 190, 1100, 700), New Rectangle(0, 0, 2200, 1400), _
                           New Rectangle() {New Rectangle(460, 240, 1000, 600)}, New String() {"r"}, TrText(118), "", New Rectangle(0, 0, 100, 100))
        UpdateProgress()
        Guis.Add(GuiReadReview)
        UpdateProgress()
        GuiReadReview.Enabled = False
        UpdateProgress()
        GuiReadReview.Visible = False
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiReadReview: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The table needs at least 207 rows. Column 1 of row n is the id of stage button n.
        Dim StageTable As Data.DataTable = Retrieve("dbo.GetStageDetails", Nothing)
        UpdateProgress()
        For B As Integer = 0 To 206
            ' Ids are read by row index, so the row order returned by dbo.GetStageDetails decides
            ' which id each stage button gets.
            StageButtonRectangles.StageButtonIds(B) = StageTable.Rows(B).Item(1)
            UpdateProgress()
        Next B
        StageTable.Dispose()
        UpdateProgress()
        ' GuiStages takes its paths from StageButtonRectangles, so it is built only after the ids
        ' are stored and CreateStageButtonRectangles has run.
        StageButtonRectangles.CreateStageButtonRectangles()
        UpdateProgress()

        ' GuiStages covers y 60 to 1020 of the reference screen, 960 pixels high. It takes its
        ' paths and type codes straight from StageButtonRectangles.
        GuiStages = New Gui(New Rectangle(0, 60, 1920, 960), StageButtonRectangles.StageButtonPath, StageButtonRectangles.StageButtonPathType)
        UpdateProgress()
        Guis.Add(GuiStages)
        UpdateProgress()

        GuiStages.Visible = False
        UpdateProgress()
        GuiStages.Enabled = False
        UpdateProgress()
        ' Six bitmaps are shared by all 207 stage buttons and disposed right after the loop. Any
        ' later button that needs them has to load them again.
        Dim H(5) As Bitmap
        UpdateProgress()
        ' All six images are passed as one array to every stage button. ZsButton receives them by
        ' position, so their order in H must stay as loaded.
        H(0) = Image.FromFile(GdiPath(AppRoot & "res\stgclck.zbt"))
        UpdateProgress()
        H(1) = Image.FromFile(GdiPath(AppRoot & "res\stgcenb.zbt"))
        UpdateProgress()
        H(2) = Image.FromFile(GdiPath(AppRoot & "res\stgccom.zbt"))
        UpdateProgress()
        H(3) = Image.FromFile(GdiPath(AppRoot & "res\stgchvr.zbt"))
        UpdateProgress()
        H(4) = Image.FromFile(GdiPath(AppRoot & "res\stgnrm.zbt"))
        UpdateProgress()
        H(5) = Image.FromFile(GdiPath(AppRoot & "res\stghvr.zbt"))
        UpdateProgress()

        For S As Integer = 0 To 206
            Select Case StageButtonRectangles.StageButtonIds(S)
                ' P1, P2, P3, GR and every other two-character id get one flag pair. Ids of any
                ' other length get the swapped pair.
                Case "P1", "P2", "P3", "GR"
                    ' Only the two Boolean arguments differ between the branches: False, True
                    ' here, and True, False for ids whose length is not 2.
                    StageButtons(S) = New ZsButton(H, StageButtonRectangles.StageButtonIds(S), False, True, StageButtonRectangles.StageButtonTargetBounds(S), StageButtonRectangles.StageButtonSourceBounds(S), New Rectangle() {StageButtonRectangles.StageButtonPath(S)}, New String() {"e"}, "", "", Nothing, "Impact", 18, Nothing)
                    UpdateProgress()
                Case Else
                    If Len(StageTable.Rows(S).Item(1)) = 2 Then
                        StageButtons(S) = New ZsButton(H, StageButtonRectangles.StageButtonIds(S), False, True, StageButtonRectangles.StageButtonTargetBounds(S), StageButtonRectangles.StageButtonSourceBounds(S), New Rectangle() {StageButtonRectangles.StageButtonPath(S)}, New String() {"e"}, "", "", Nothing, "Impact", 18, Nothing)
                        UpdateProgress()
                    Else
                        StageButtons(S) = New ZsButton(H, StageButtonRectangles.StageButtonIds(S), True, False, StageButtonRectangles.StageButtonTargetBounds(S), StageButtonRectangles.StageButtonSourceBounds(S), New Rectangle() {StageButtonRectangles.StageButtonPath(S)}, New String() {"e"}, "", "", Nothing, "Impact", 18, Nothing)
                        UpdateProgress()
                    End If
            End Select

            ' Each stage button is added to GuiStages first, and only then disabled and hidden.
            GuiStages.GuiButtons.Add(StageButtons(S))
            UpdateProgress()
            StageButtons(S).Enabled = False
            UpdateProgress()
            StageButtons(S).Visible = False
            UpdateProgress()
        Next
        ' H(0) to H(5) are disposed one by one, after all 207 buttons have been built from them.
        H(0).Dispose()
        UpdateProgress()
        H(1).Dispose()
        UpdateProgress()
        H(2).Dispose()
        UpdateProgress()
        H(3).Dispose()
        UpdateProgress()
        H(4).Dispose()
        UpdateProgress()
        H(5).Dispose()
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiStages: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' GuiExcercises uses the same (0, 60, 1920, 960) area as GuiStages, with the exercise
        ' paths from StageButtonRectangles.
        GuiExcercises = New Gui(New Rectangle(0, 60, 1920, 960), StageButtonRectangles.ExcerciseButtonPath, StageButtonRectangles.ExcerciseButtonPathType)
        UpdateProgress()
        Guis.Add(GuiExcercises)
        UpdateProgress()
        GuiExcercises.Visible = False
        ' Both sheets are disposed once all 14 buttons are built.
        Dim T1 As Bitmap = Image.FromFile(GdiPath(AppRoot & "res\excercises.zbt"))
        Dim T2 As Bitmap = Image.FromFile(GdiPath(AppRoot & "res\leftright.zbt"))
        ' Eight exercise tiles sit on a 4 by 2 grid, with columns 480 pixels apart from x 52 and
        ' rows at y 132 and 492. Each tile reads a 2250x470 area of the exercise sheet.
        BtnExcercises(0) = New ZsButton("FE-1", T1, False, New Rectangle(52, 132, 375, 235), New Rectangle(2300, 520, 2250, 470), New Rectangle() {New Rectangle(65, 145, 350, 210)}, New String() {"r"}, "Sol - sağ göz kasları güçlendirme alıştırması", "", Nothing, "Impact", 18, Nothing)
        ' The sheet cells are not in button order: FE-1 reads (2300, 520) and FE-2 reads (50,
        ' 520), while FE-4 reads (50, 50). Each tile's path starts 13 pixels inside its bounds,
        ' for example 52 + 13 = 65.
        BtnExcercises(1) = New ZsButton("FE-2", T1, False, New Rectangle(532, 132, 375, 235), New Rectangle(50, 520, 2250, 470), New Rectangle() {New Rectangle(545, 145, 350, 210)}, New String() {"r"}, "Yukarı - aşağı göz kasları güçlendirme alıştırması", "", Nothing, "Impact", 18, Nothing)
        BtnExcercises(2) = New ZsButton("FE-3", T1, False, New Rectangle(1012, 132, 375, 235), New Rectangle(2300, 50, 2250, 470), New Rectangle() {New Rectangle(1025, 145, 350, 210)}, New String() {"r"}, "Köşeden köşeye göz kasları güçlendirme alıştırması", "", Nothing, "Impact", 18, Nothing)
        BtnExcercises(3) = New ZsButton("FE-4", T1, False, New Rectangle(1492, 132, 375, 235), New Rectangle(50, 50, 2250, 470), New Rectangle() {New Rectangle(1505, 145, 350, 210)}, New String() {"r"}, "Rastgele noktalarda göz kasları güçlendirme alıştırması", "", Nothing, "Impact", 18, Nothing)
        BtnExcercises(4) = New ZsButton("FE-5", T1, False, New Rectangle(52, 492, 375, 235), New Rectangle(50, 990, 2250, 470), New Rectangle() {New Rectangle(65, 505, 350, 210)}, New String() {"r"}, "Soldan sağa tek sıra göz koordinasyon geliştirme alıştırması", "", Nothing, "Impact", 18, Nothing)
        BtnExcercises(5) = New ZsButton("FE-6", T1, False, New Rectangle(532, 492, 375, 235), New Rectangle(2300, 990, 2250, 470), New Rectangle() {New Rectangle(545, 505, 350, 210)}, New String() {"r"}, "Yukarıdan aşağıya tek sıra göz koordinasyon geliştirme alıştırması", "", Nothing, "Impact", 18, Nothing)
        BtnExcercises(6) = New ZsButton("FE-7", T1, False, New Rectangle(1012, 492, 375, 235), New Rectangle(50, 1460, 2250, 470), New Rectangle() {New Rectangle(1025, 505, 350, 210)}, New String() {"r"}, "Soldan sağa çift sıra göz koordinasyon geliştirme alıştırması", "", Nothing, "Impact", 18, Nothing)
        BtnExcercises(7) = New ZsButton("FE-8", T1, False, New Rectangle(1492, 492, 375, 235), New Rectangle(2300, 1460, 2250, 470), New Rectangle() {New Rectangle(1505, 505, 350, 210)}, New String() {"r"}, "Yukarıdan aşağıya çift sıra göz koordinasyon geliştirme alıştırması", "", Nothing, "Impact", 18, Nothing)
        ' Three left/right pairs lower or raise the object variety, the speed and the time. Left
        ' buttons read the upper half of the arrow sheet (y 10), and right buttons the lower half
        ' (y 230).
        BtnExcercises(8) = New ZsButton("OB-L", T2, False, New Rectangle(80, 875, 110, 110), New Rectangle(10, 10, 660, 220), New Rectangle() {New Rectangle(100, 895, 70, 70)}, New String() {"e"}, "Daha az nesne çeşiti", "", Nothing, "Impact", 18, Nothing)
        ' The three pairs sit on y 875 at x 80 and 340, 550 and 810, and 1020 and 1280. Each path
        ' is inset by 20, giving a 70-pixel square.
        BtnExcercises(9) = New ZsButton("OB-R", T2, False, New Rectangle(340, 875, 110, 110), New Rectangle(10, 230, 660, 220), New Rectangle() {New Rectangle(360, 895, 70, 70)}, New String() {"e"}, "Daha fazla nesne çeşiti", "", Nothing, "Impact", 18, Nothing)
        BtnExcercises(10) = New ZsButton("SP-L", T2, False, New Rectangle(550, 875, 110, 110), New Rectangle(10, 10, 660, 220), New Rectangle() {New Rectangle(570, 895, 70, 70)}, New String() {"e"}, "Daha yavaş", "", Nothing, "Impact", 18, Nothing)
        BtnExcercises(11) = New ZsButton("SP-R", T2, False, New Rectangle(810, 875, 110, 110), New Rectangle(10, 230, 660, 220), New Rectangle() {New Rectangle(830, 895, 70, 70)}, New String() {"e"}, "Daha hızlı", "", Nothing, "Impact", 18, Nothing)
        BtnExcercises(12) = New ZsButton("TM-L", T2, False, New Rectangle(1020, 875, 110, 110), New Rectangle(10, 10, 660, 220), New Rectangle() {New Rectangle(1040, 895, 70, 70)}, New String() {"e"}, "Daha kısa süre", "", Nothing, "Impact", 18, Nothing)
        BtnExcercises(13) = New ZsButton("TM-R", T2, False, New Rectangle(1280, 875, 110, 110), New Rectangle(10, 230, 660, 220), New Rectangle() {New Rectangle(1300, 895, 70, 70)}, New String() {"e"}, "Daha uzun süre", "", Nothing, "Impact", 18, Nothing)
        ' Adds buttons 0 to 13, all 14 built above.
        For C As Integer = 0 To 13
            GuiExcercises.GuiButtons.Add(BtnExcercises(C))
        Next
        T1.Dispose()
        T2.Dispose()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiExcercises: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The same full-screen layout as GuiReadBoard, with the 1920x80 strip at the top.
        GuiObjectPop = New Gui("guipopobject", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"}, "", "", New Rectangle(0, 0, 1920, 80))
        UpdateProgress()
        Guis.Add(GuiObjectPop)
        UpdateProgress()
        GuiObjectPop.Visible = False
        UpdateProgress()
        GuiObjectPop.Enabled = False
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiObjectPop: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The info and question pop-ups share the same frame and the same ten path entries.
        GuiObjectPopInfo = New Gui("guipopobjectinfo", New Rectangle(428, 180, 1065, 720), New Rectangle(0, 0, 2130, 1440), _
                           New Rectangle() {New Rectangle(478, 305, 50, 50), New Rectangle(881, 230, 50, 50), _
                                            New Rectangle(991, 230, 50, 50), New Rectangle(1393, 305, 50, 50), _
                                            New Rectangle(1393, 800, 50, 50), New Rectangle(478, 800, 50, 50), _
                                            New Rectangle(478, 330, 965, 495), New Rectangle(503, 305, 915, 545), _
                                            New Rectangle(881, 255, 160, 110), New Rectangle(905, 230, 110, 160)}, _
                           New String() {"e", "e", "e", "e", "e", "e", "r", "r", "r", "r"}, "", "", New Rectangle(0, 0, 1065, 50))
        ' The 1065x720 frame from (428, 180) is centred to within half a pixel: 428 + 532.5 =
        ' 960.5 and 180 + 360 = 540.
        UpdateProgress()
        Guis.Add(GuiObjectPopInfo)
        UpdateProgress()
        GuiObjectPopInfo.Visible = False
        UpdateProgress()
        GuiObjectPopInfo.Enabled = False
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiPopObjectInfo: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        GuiObjectPopQuestion = New Gui("guipopobjectquestion", New Rectangle(428, 180, 1065, 720), New Rectangle(0, 0, 2130, 1440), _
                           New Rectangle() {New Rectangle(478, 305, 50, 50), New Rectangle(881, 230, 50, 50), _
                                            New Rectangle(991, 230, 50, 50), New Rectangle(1393, 305, 50, 50), _
                                            New Rectangle(1393, 800, 50, 50), New Rectangle(478, 800, 50, 50), _
                                            New Rectangle(478, 330, 965, 495), New Rectangle(503, 305, 915, 545), _
                                            New Rectangle(881, 255, 160, 110), New Rectangle(905, 230, 110, 160)}, _
                           New String() {"e", "e", "e", "e", "e", "e", "r", "r", "r", "r"}, "", "", New Rectangle(0, 0, 1065, 50))
        UpdateProgress()
        Guis.Add(GuiObjectPopQuestion)
        UpdateProgress()
        GuiObjectPopQuestion.Visible = False
        UpdateProgress()
        GuiObjectPopQuestion.Enabled = False
        UpdateProgress()

        ' Ten answer markers sit in one row, 87 pixels apart with 86-pixel bounds; marker 9 starts
        ' at x = 526 + 783 = 1309.
        For B As Integer = 0 To 9
            ' All ten markers share the name "popobjectquestion" and the "emptycircle" art, and
            ' only their positions differ. Each path is a 72-pixel square, 7 pixels from the left
            ' and 16 from the top of its 86-pixel bounds.
            BtnObjectPopQuestions(B) = New ZsButton("popobjectquestion", "emptycircle", False, _
                                                    New Rectangle(526 + (B * 87), 710, 86, 86), New Rectangle(0, 0, 1200, 400), _
                                                    New Rectangle() {New Rectangle(533 + (B * 87), 726, 72, 72)}, New String() {"e"}, _
                                                    "", "", Nothing, "Impact", 18, Nothing)
            UpdateProgress()
            GuiObjectPopQuestion.GuiButtons.Add(BtnObjectPopQuestions(B))
            UpdateProgress()
            BtnObjectPopQuestions(B).Enabled = False
            UpdateProgress()
            BtnObjectPopQuestions(B).Visible = False
            UpdateProgress()
        Next B

        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiPopQuestion: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The same frame and path rectangles as GuiReadReview, centred in the same way.
        GuiObjectPopReview = New Gui("guipopobjectreview", New Rectangle(410, 190, 1100, 700), New Rectangle(0, 0, 2200, 1400), _
                           New Rectangle() {New Rectangle(460, 240, 1000, 600)}, New String() {"r"}, TrText(118), "", New Rectangle(0, 0, 100, 100))
        UpdateProgress()
        Guis.Add(GuiObjectPopReview)
        UpdateProgress()
        GuiObjectPopReview.Enabled = False
        UpdateProgress()
        GuiObjectPopReview.Visible = False
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiObjectPopReview: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The same full-screen layout as GuiObjectPop.
        GuiWordPop = New Gui("guipopword", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"}, "", "", New Rectangle(0, 0, 1920, 80))
        UpdateProgress()
        Guis.Add(GuiWordPop)
        UpdateProgress()
        GuiWordPop.Enabled = False
        UpdateProgress()
        GuiWordPop.Visible = False
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiWordPop: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The frame is centred: 360 + 600 = 960 and 40 + 500 = 540. Its path list places four
        ' 154-pixel squares at the corners of the area from 435 to 1485 by 115 to 965, with two
        ' bands joining them.
        GuiGameMenu = New Gui("guigamemenu", New Rectangle(360, 40, 1200, 1000), New Rectangle(0, 0, 2400, 2000), _
                           New Rectangle() {New Rectangle(435, 115, 154, 154), New Rectangle(1331, 115, 154, 154), _
                                            New Rectangle(435, 811, 154, 154), New Rectangle(1331, 811, 154, 154), _
                                            New Rectangle(435, 269, 1050, 542), New Rectangle(589, 115, 742, 850)}, _
                           New String() {"e", "e", "e", "e", "r", "r"}, "", "", New Rectangle(0, 0, 10, 10))
        UpdateProgress()
        GuiGameMenu.Visible = False
        UpdateProgress()
        GuiGameMenu.Enabled = False
        UpdateProgress()
        Guis.Add(GuiGameMenu)
        UpdateProgress()

        ' The sheet is loaded once for the four buttons and disposed before they are added to the
        ' menu.
        Dim GameMenuBmp As Bitmap = Image.FromFile(GdiPath(AppRoot & "res\gamemenu.zbt"))
        UpdateProgress()

        ' The four game-menu buttons sit 150 pixels apart (y 290, 440, 590, 740). Each reads a
        ' 300-pixel band of the sheet, twice its height.
        BtnGameStart = New ZsButton("gamestart", GameMenuBmp, False, _
                                   New Rectangle(485, 290, 950, 150), New Rectangle(0, 0, 5700, 300), _
                                   New Rectangle() {New Rectangle(560, 315, 60, 60), New Rectangle(560, 355, 60, 60), _
                                                    New Rectangle(1300, 315, 60, 60), New Rectangle(1300, 355, 60, 60), _
                                                    New Rectangle(590, 315, 740, 100), New Rectangle(560, 345, 800, 40)}, _
                                   New String() {"e", "e", "e", "e", "r", "r"}, "", TrText(318), _
                                   New Rectangle(75, 25, 800, 100), "Impact", 36, GameMenuButtonBrush)

        UpdateProgress()

        ' Each button reads its own 300-pixel band: 0, 300, 600 and 900 for start, info, champions
        ' and exit. Its path rectangles move down by 150 along with the button.
        BtnGameInfo = New ZsButton("gamegoal", GameMenuBmp, False, _
                                            New Rectangle(485, 440, 950, 150), New Rectangle(0, 300, 5700, 300), _
                                            New Rectangle() {New Rectangle(560, 465, 60, 60), New Rectangle(560, 505, 60, 60), _
                                                             New Rectangle(1300, 465, 60, 60), New Rectangle(1300, 505, 60, 60), _
                                                             New Rectangle(590, 465, 740, 100), New Rectangle(560, 495, 800, 40)}, _
                                            New String() {"e", "e", "e", "e", "r", "r"}, "", TrText(319), _
                                            New Rectangle(75, 25, 800, 100), "Impact", 36, GameMenuButtonBrush)

        UpdateProgress()

        BtnGameChampions = New ZsButton("gamechampions", GameMenuBmp, False, _
                                              New Rectangle(485, 590, 950, 150), New Rectangle(0, 600, 5700, 300), _
                                              New Rectangle() {New Rectangle(560, 615, 60, 60), New Rectangle(560, 655, 60, 60), _
                                                               New Rectangle(1300, 615, 60, 60), New Rectangle(1300, 655, 60, 60), _
                                                               New Rectangle(590, 615, 740, 100), New Rectangle(560, 645, 800, 40)}, _
                                              New String() {"e", "e", "e", "e", "r", "r"}, "", TrText(320), _
                                              New Rectangle(75, 25, 800, 100), "Impact", 36, GameMenuButtonBrush)

        UpdateProgress()
        BtnGameExit = New ZsButton("gameexit", GameMenuBmp, False, _
                                            New Rectangle(485, 740, 950, 150), New Rectangle(0, 900, 5700, 300), _
                                            New Rectangle() {New Rectangle(560, 765, 60, 60), New Rectangle(560, 805, 60, 60), _
                                                             New Rectangle(1300, 765, 60, 60), New Rectangle(1300, 805, 60, 60), _
                                                             New Rectangle(590, 765, 740, 100), New Rectangle(560, 795, 800, 40)}, _
                                            New String() {"e", "e", "e", "e", "r", "r"}, "", TrText(321), _
                                            New Rectangle(75, 25, 800, 100), "Impact", 36, GameMenuButtonBrush)
        UpdateProgress()

        ' All four buttons were built from the sheet above, so it is released here, even though
        ' they join GuiGameMenu only afterwards.
        GameMenuBmp.Dispose()
        UpdateProgress()
        GuiGameMenu.GuiButtons.Add(BtnGameStart)
        UpdateProgress()
        GuiGameMenu.GuiButtons.Add(BtnGameInfo)
        UpdateProgress()
        GuiGameMenu.GuiButtons.Add(BtnGameChampions)
        UpdateProgress()
        GuiGameMenu.GuiButtons.Add(BtnGameExit)
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiGameMenu: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The game info screen leaves a 50-pixel margin on every side of the reference screen.
        GuiGameInfo = New Gui("guigameinfo", New Rectangle(50, 50, 1820, 980), New Rectangle(0, 0, 3640, 1960), _
                           New Rectangle() {New Rectangle(5, 5, 1820, 980)}, New String() {"r"}, "", "", New Rectangle(0, 0, 100, 100))
        UpdateProgress()
        Guis.Add(GuiGameInfo)

        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiGameInfo: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' GuiFindObjectsGame uses the short constructor with one full-screen path.
        GuiFindObjectsGame = New Gui(New Rectangle(0, 0, 1920, 1080), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"})
        UpdateProgress()
        Guis.Add(GuiFindObjectsGame)
        UpdateProgress()
        ' One sheet serves all 101 find buttons and stays open until the match game replaces it.
        Dim ObjBmp As Bitmap = Image.FromFile(GdiPath(AppRoot & "res\findobject.zsf"))
        UpdateProgress()
        ' Declared as (9, 9), which in VB gives 10 by 10 cells, with indices 0 to 9 in each
        ' dimension.
        Dim SetNum(9, 9) As Integer
        UpdateProgress()

        ' SetNum(column, row) holds the number given to each cell of the 10x10 grid. In this table
        ' each number sits next to the one before it, spiralling out from 1 at (4, 4) to 100 at
        ' (0, 9), and 1 to 100 each appear once.
        SetNum(0, 0) = 73
        SetNum(0, 1) = 72
        SetNum(0, 2) = 71
        SetNum(0, 3) = 70
        SetNum(0, 4) = 69
        SetNum(0, 5) = 68
        SetNum(0, 6) = 67
        SetNum(0, 7) = 66
        SetNum(0, 8) = 65
        SetNum(0, 9) = 100
        UpdateProgress()
        SetNum(1, 0) = 74
        SetNum(1, 1) = 43
        SetNum(1, 2) = 42
        SetNum(1, 3) = 41
        SetNum(1, 4) = 40
        SetNum(1, 5) = 39
        SetNum(1, 6) = 38
        SetNum(1, 7) = 37
        SetNum(1, 8) = 64
        SetNum(1, 9) = 99
        UpdateProgress()
        SetNum(2, 0) = 75
        SetNum(2, 1) = 44
        SetNum(2, 2) = 21
        SetNum(2, 3) = 20
        SetNum(2, 4) = 19
        SetNum(2, 5) = 18
        SetNum(2, 6) = 17
        SetNum(2, 7) = 36
        SetNum(2, 8) = 63
        SetNum(2, 9) = 98
        UpdateProgress()
        SetNum(3, 0) = 76
        SetNum(3, 1) = 45
        SetNum(3, 2) = 22
        SetNum(3, 3) = 7
        SetNum(3, 4) = 6
        SetNum(3, 5) = 5
        SetNum(3, 6) = 16
        SetNum(3, 7) = 35
        SetNum(3, 8) = 62
        SetNum(3, 9) = 97
        UpdateProgress()
        SetNum(4, 0) = 77
        SetNum(4, 1) = 46
        SetNum(4, 2) = 23
        SetNum(4, 3) = 8
        SetNum(4, 4) = 1
        SetNum(4, 5) = 4
        SetNum(4, 6) = 15
        SetNum(4, 7) = 34
        SetNum(4, 8) = 61
        SetNum(4, 9) = 96
        UpdateProgress()
        SetNum(5, 0) = 78
        SetNum(5, 1) = 47
        SetNum(5, 2) = 24
        SetNum(5, 3) = 9
        SetNum(5, 4) = 2
        SetNum(5, 5) = 3
        SetNum(5, 6) = 14
        SetNum(5, 7) = 33
        SetNum(5, 8) = 60
        SetNum(5, 9) = 95
        UpdateProgress()
        SetNum(6, 0) = 79
        SetNum(6, 1) = 48
        SetNum(6, 2) = 25
        SetNum(6, 3) = 10
        SetNum(6, 4) = 11
        SetNum(6, 5) = 12
        SetNum(6, 6) = 13
        SetNum(6, 7) = 32
        SetNum(6, 8) = 59
        SetNum(6, 9) = 94
        UpdateProgress()
        SetNum(7, 0) = 80
        SetNum(7, 1) = 49
        SetNum(7, 2) = 26
        SetNum(7, 3) = 27
        SetNum(7, 4) = 28
        SetNum(7, 5) = 29
        SetNum(7, 6) = 30
        SetNum(7, 7) = 31
        SetNum(7, 8) = 58
        SetNum(7, 9) = 93
        UpdateProgress()
        SetNum(8, 0) = 81
        SetNum(8, 1) = 50
        SetNum(8, 2) = 51
        SetNum(8, 3) = 52
        SetNum(8, 4) = 53
        SetNum(8, 5) = 54
        SetNum(8, 6) = 55
        SetNum(8, 7) = 56
        SetNum(8, 8) = 57
        SetNum(8, 9) = 92
        UpdateProgress()
        SetNum(9, 0) = 82
        SetNum(9, 1) = 83
        SetNum(9, 2) = 84
        SetNum(9, 3) = 85
        SetNum(9, 4) = 86
        SetNum(9, 5) = 87
        SetNum(9, 6) = 88
        SetNum(9, 7) = 89
        SetNum(9, 8) = 90
        SetNum(9, 9) = 91
        UpdateProgress()
        ' Index 0 is not part of the grid and sits to its left at (40, 490). Together with the
        ' grid, BtnFindObjects holds 101 buttons, 0 to 100.
        BtnFindObjects(0) = New ZsButton("findobject", ObjBmp, New Size(100, 100), New Rectangle(0, 0, 200, 200), New Rectangle() {New Rectangle(2, 2, 96, 96)}, New String() {"r"}, False)
        UpdateProgress()
        BtnFindObjects(0).Visible = False
        UpdateProgress()
        ' MoveSprite places the button at (40, 490) in reference pixels. Every MoveSprite call in
        ' this method passes the same two False flags.
        BtnFindObjects(0).MoveSprite(New Point(40, 490), False, False)
        UpdateProgress()
        GuiFindObjectsGame.GuiButtons.Add(BtnFindObjects(0))
        UpdateProgress()
        ' The background is registered after button 0 and before the grid buttons. It uses the
        ' "findobject" key with the full 3840x2160 source.
        GuiFindObjectsGame.AddBitmap("findobject", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), True)
        UpdateProgress()

        ' Cells are 100 pixels wide with a 96-pixel path inset by 2. The position is x = 220 +
        ' column * 100 and y = 40 + row * 100. The grid therefore spans 220 to 1220 by 40 to 1040,
        ' and cell (4, 4) is at (620, 440).
        For BX As Integer = 0 To 9
            For BY As Integer = 0 To 9
                ' The number is zero-padded to three digits in the name, so 7 gives
                ' "findobject007".
                BtnFindObjects(SetNum(BX, BY)) = New ZsButton("findobject" & SetNum(BX, BY).ToString("000"), ObjBmp, New Size(100, 100), New Rectangle(0, 0, 200, 200), New Rectangle() {New Rectangle(2, 2, 96, 96)}, New String() {"r"}, False)
                UpdateProgress()
                BtnFindObjects(SetNum(BX, BY)).Visible = False
                UpdateProgress()
                ' The position comes from the grid cell (BX, BY), while the array index comes from
                ' SetNum(BX, BY). Button 1 therefore lands at (620, 440), and button 100, from
                ' cell (0, 9), at (220, 940).
                BtnFindObjects(SetNum(BX, BY)).MoveSprite(New Point(220 + (BX * 100), 40 + (BY * 100)), False, False)
                UpdateProgress()
                ' Buttons join GuiButtons in grid order, column by column, not in number order, so
                ' a button's place in that list does not match its index in BtnFindObjects.
                GuiFindObjectsGame.GuiButtons.Add(BtnFindObjects(SetNum(BX, BY)))
                UpdateProgress()
            Next BY
        Next BX
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiFindObjectGame: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        GuiGameScore = New Gui("guigamescore", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), _
                            New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"}, "", "", _
                            New Rectangle(0, 0, 10, 10))
        UpdateProgress()
        Guis.Add(GuiGameScore)
        UpdateProgress()

        ' FlpNumbers is set up by InitNumbers before Generate draws the shared flip set from it.
        FlpNumbers = New FlippingNumbers
        UpdateProgress()
        FlpNumbers.InitNumbers()
        UpdateProgress()
        GameFlipSet = New FlipBitmapset()
        UpdateProgress()
        ' Generate fills GameFlipSet at a size of 35x50, and every score board below shares that
        ' one set.
        FlpNumbers.Generate(GameFlipSet, New SizeF(35, 50))
        UpdateProgress()
        FlpGameScore = New FlipBoard
        UpdateProgress()
        ' The boards are stacked 50 pixels apart from y 305, the same as the height in the SizeF
        ' given to Generate. The total score board sits one row further down, at 705.
        FlpGameScore.Initiate(15, GameFlipSet, New Point(850, 305))
        UpdateProgress()
        FlpAttention = New FlipBoard
        UpdateProgress()
        ' The attention board sits one row, 50 pixels, under the game score board.
        FlpAttention.Initiate(15, GameFlipSet, New Point(850, 355))
        UpdateProgress()
        FlpConcentration = New FlipBoard
        UpdateProgress()
        FlpConcentration.Initiate(15, GameFlipSet, New Point(850, 405))
        UpdateProgress()
        FlpGameTime = New FlipBoard
        UpdateProgress()
        FlpGameTime.Initiate(15, GameFlipSet, New Point(850, 455))
        UpdateProgress()
        FlpLives = New FlipBoard
        UpdateProgress()
        FlpLives.Initiate(15, GameFlipSet, New Point(850, 505))
        UpdateProgress()
        FlpCombos = New FlipBoard
        UpdateProgress()
        FlpCombos.Initiate(15, GameFlipSet, New Point(850, 555))
        UpdateProgress()
        FlpCompletion = New FlipBoard
        UpdateProgress()
        FlpCompletion.Initiate(15, GameFlipSet, New Point(850, 605))
        UpdateProgress()
        FlpTotalScore = New FlipBoard
        UpdateProgress()
        FlpTotalScore.Initiate(15, GameFlipSet, New Point(850, 705))
        UpdateProgress()
        ' The order of the Flippers.Add calls fixes each board's index. The channel loop below
        ' turns those indices into 50 for the game score up to 85 for the total score.
        Flippers.Add(FlpGameScore)
        UpdateProgress()
        Flippers.Add(FlpAttention)
        UpdateProgress()
        Flippers.Add(FlpConcentration)
        UpdateProgress()
        Flippers.Add(FlpGameTime)
        UpdateProgress()
        Flippers.Add(FlpLives)
        UpdateProgress()
        Flippers.Add(FlpCombos)
        UpdateProgress()
        Flippers.Add(FlpCompletion)
        UpdateProgress()
        Flippers.Add(FlpTotalScore)
        UpdateProgress()
        ' Each board gets its own fxChannel number, 5 apart: 50, 55 and so on up to 85 for the
        ' eight boards.
        For F As Integer = 0 To Flippers.Count - 1
            ' Flippers.Count is 8 here, so F runs from 0 to 7. The lives board at index 4 gets 50
            ' + 20 = 70.
            Flippers(F).fxChannel = 50 + (F * 5)
            UpdateProgress()
        Next
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiGameScore: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        GuiFindObjectHelp = New Gui("guifindobjecthelp", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"}, "", "", New Rectangle(0, 0, 10, 10))
        UpdateProgress()
        Guis.Add(GuiFindObjectHelp)
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiFindObjectHelp: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        GuiMatchObjectsGame = New Gui(New Rectangle(0, 0, 1920, 1080), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"})
        UpdateProgress()
        Guis.Add(GuiMatchObjectsGame)
        UpdateProgress()
        ' The find sheet is released only now, after all 101 find buttons have been built, and the
        ' variable is then reused for the match sheet.
        ObjBmp.Dispose()
        ObjBmp = Image.FromFile(GdiPath(AppRoot & "res\matchobject.zsf"))
        UpdateProgress()
        ' ReDim without Preserve clears the table, and all 100 cells are set again below.
        ReDim SetNum(9, 9)
        ' Same grid and position rule as the find game, in a different order. This table also
        ' holds 1 to 100 once each; no entry is 0, so BtnMatchObjects(0) is not created here.
        SetNum(0, 0) = 81
        SetNum(1, 0) = 82
        SetNum(2, 0) = 83
        SetNum(3, 0) = 84
        SetNum(4, 0) = 85
        SetNum(5, 0) = 86
        SetNum(6, 0) = 87
        SetNum(7, 0) = 88
        SetNum(8, 0) = 89
        SetNum(9, 0) = 90
        UpdateProgress()
        SetNum(0, 1) = 80
        SetNum(1, 1) = 57
        SetNum(2, 1) = 58
        SetNum(3, 1) = 59
        SetNum(4, 1) = 60
        SetNum(5, 1) = 61
        SetNum(6, 1) = 62
        SetNum(7, 1) = 63
        SetNum(8, 1) = 64
        SetNum(9, 1) = 65
        UpdateProgress()
        SetNum(0, 2) = 79
        SetNum(1, 2) = 42
        SetNum(2, 2) = 25
        SetNum(3, 2) = 26
        SetNum(4, 2) = 27
        SetNum(5, 2) = 28
        SetNum(6, 2) = 29
        SetNum(7, 2) = 30
        SetNum(8, 2) = 43
        SetNum(9, 2) = 66
        UpdateProgress()
        SetNum(0, 3) = 78
        SetNum(1, 3) = 41
        SetNum(2, 3) = 24
        SetNum(3, 3) = 13
        SetNum(4, 3) = 14
        SetNum(5, 3) = 15
        SetNum(6, 3) = 16
        SetNum(7, 3) = 17
        SetNum(8, 3) = 44
        SetNum(9, 3) = 67
        UpdateProgress()
        SetNum(0, 4) = 77
        SetNum(1, 4) = 40
        SetNum(2, 4) = 23
        SetNum(3, 4) = 6
        ' Both tables put 1 to 6 in the same cells, starting from (4, 4). From 7 on they differ: 7
        ' is at (3, 3) in the find table and at (6, 4) here.
        SetNum(4, 4) = 1
        SetNum(5, 4) = 2
        SetNum(6, 4) = 7
        SetNum(7, 4) = 18
        SetNum(8, 4) = 45
        SetNum(9, 4) = 68
        UpdateProgress()
        SetNum(0, 5) = 76
        SetNum(1, 5) = 39
        SetNum(2, 5) = 22
        SetNum(3, 5) = 5
        SetNum(4, 5) = 4
        SetNum(5, 5) = 3
        SetNum(6, 5) = 8
        SetNum(7, 5) = 19
        SetNum(8, 5) = 46
        SetNum(9, 5) = 69
        UpdateProgress()
        SetNum(0, 6) = 75
        SetNum(1, 6) = 38
        SetNum(2, 6) = 21
        SetNum(3, 6) = 12
        SetNum(4, 6) = 11
        SetNum(5, 6) = 10
        SetNum(6, 6) = 9
        SetNum(7, 6) = 20
        SetNum(8, 6) = 47
        SetNum(9, 6) = 70
        UpdateProgress()
        SetNum(0, 7) = 74
        SetNum(1, 7) = 37
        SetNum(2, 7) = 36
        SetNum(3, 7) = 35
        SetNum(4, 7) = 34
        SetNum(5, 7) = 33
        SetNum(6, 7) = 32
        SetNum(7, 7) = 31
        SetNum(8, 7) = 48
        SetNum(9, 7) = 71
        UpdateProgress()
        SetNum(0, 8) = 73
        SetNum(1, 8) = 56
        SetNum(2, 8) = 55
        SetNum(3, 8) = 54
        SetNum(4, 8) = 53
        SetNum(5, 8) = 52
        SetNum(6, 8) = 51
        SetNum(7, 8) = 50
        SetNum(8, 8) = 49
        SetNum(9, 8) = 72
        UpdateProgress()
        SetNum(0, 9) = 100
        SetNum(1, 9) = 99
        SetNum(2, 9) = 98
        SetNum(3, 9) = 97
        SetNum(4, 9) = 96
        SetNum(5, 9) = 95
        SetNum(6, 9) = 94
        SetNum(7, 9) = 93
        SetNum(8, 9) = 92
        SetNum(9, 9) = 91
        UpdateProgress()
        ' All four game screens register the same "findobject" background key.
        GuiMatchObjectsGame.AddBitmap("findobject", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), True)
        UpdateProgress()

        For BX As Integer = 0 To 9
            For BY As Integer = 0 To 9
                ' Match buttons read a 600x200 source and pass True as the last argument, where
                ' find buttons read 200x200 and pass False. Their names use the "matchobject"
                ' prefix with the same three-digit padding.
                BtnMatchObjects(SetNum(BX, BY)) = New ZsButton("matchobject" & SetNum(BX, BY).ToString("000"), ObjBmp, New Size(100, 100), New Rectangle(0, 0, 600, 200), New Rectangle() {New Rectangle(2, 2, 96, 96)}, New String() {"r"}, True)
                UpdateProgress()
                BtnMatchObjects(SetNum(BX, BY)).Visible = False
                UpdateProgress()
                ' The same position rule applies, so match button 1 also sits at (620, 440) and
                ' number 100 at (220, 940).
                BtnMatchObjects(SetNum(BX, BY)).MoveSprite(New Point(220 + (BX * 100), 40 + (BY * 100)), False, False)
                UpdateProgress()
                GuiMatchObjectsGame.GuiButtons.Add(BtnMatchObjects(SetNum(BX, BY)))
                UpdateProgress()
            Next BY
        Next BX

        ' Released after the 100 match buttons have been built.
        ObjBmp.Dispose()
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiMatchObjectsGame: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)


        LastTimer = Now()
        GuiMatchObjectHelp = New Gui("guimatchobjecthelp", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"}, "", "", New Rectangle(0, 0, 10, 10))
        UpdateProgress()
        Guis.Add(GuiMatchObjectHelp)
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiMathcObjectHelp: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        GuiCatchNumbersGame = New Gui(New Rectangle(0, 0, 1920, 1080), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"})
        UpdateProgress()
        Guis.Add(GuiCatchNumbersGame)
        UpdateProgress()
        GuiCatchNumbersGame.AddBitmap("findobject", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), True)
        UpdateProgress()
        ' ObjBmp was disposed after the match buttons, so it is loaded again from a third sheet
        ' before the flying-object loop.
        ObjBmp = Image.FromFile(GdiPath(AppRoot & "res\flyingobjects.zsi"))
        ' 101 buttons share ten sprites, because the source column is FO Mod 10. Button 37 reads x
        ' 700 of row 0, so the sheet must be at least 1000 pixels wide.
        For FO As Integer = 0 To 100
            ' Button names run from "flyingobject000" to "flyingobject100". Each button is added
            ' straight to GuiCatchNumbersGame and is not hidden or moved here.
            BtnFlyingObjects(FO) = New ZsButton("flyingobject" & FO.ToString("000"), ObjBmp, New Size(100, 100), New Rectangle((FO Mod 10) * 100, 0, 100, 100), New Rectangle() {New Rectangle(2, 2, 96, 96)}, New String() {"e"}, False)
            UpdateProgress()
            GuiCatchNumbersGame.GuiButtons.Add(BtnFlyingObjects(FO))
            UpdateProgress()
        Next FO
        ' Released after all 101 flying buttons exist.
        ObjBmp.Dispose()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiCatchNumbersGame: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        GuiCatchNumbersHelp = New Gui("guicatchnumbershelp", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"}, "", "", New Rectangle(0, 0, 10, 10))
        UpdateProgress()
        Guis.Add(GuiCatchNumbersHelp)
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiCatchNumbersHelp: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        GuiNumberSquareGame = New Gui(New Rectangle(0, 0, 1920, 1080), _
                           New Rectangle() {New Rectangle(0, 0, 1920, 1080)}, New String() {"r"})
        UpdateProgress()
        Guis.Add(GuiNumberSquareGame)
        UpdateProgress()
        ' Uses the same "findobject" background key and source as the other game screens.
        GuiNumberSquareGame.AddBitmap("findobject", New Rectangle(0, 0, 1920, 1080), New Rectangle(0, 0, 3840, 2160), True)
        UpdateProgress()
        ' The number square game reuses the 101 find-game buttons instead of new ones, so a change
        ' made to one of them shows in both games.
        For FO As Integer = 0 To 100
            ' Adds buttons 0 to 100, every entry the find game created, in number order rather
            ' than the grid order used there.
            GuiNumberSquareGame.GuiButtons.Add(BtnFindObjects(FO))
            UpdateProgress()
        Next
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "GuiNumberSquareGame: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)

        LastTimer = Now()
        ' The help and exit keys are single instances shared by all four game screens. The combo
        ' key is added only to the match game.
        BtnHelpKey = New ZsButton("helpkey", "keyboardkey", False, _
                                     New Rectangle(52, 52, 70, 70), New Rectangle(0, 0, 420, 140), _
                                     New Rectangle() {New Rectangle(57, 57, 20, 20), New Rectangle(97, 57, 20, 20), _
                                                      New Rectangle(57, 97, 20, 20), New Rectangle(97, 97, 20, 20), _
                                                      New Rectangle(67, 57, 40, 60), New Rectangle(57, 67, 60, 40)}, _
                                      New String() {"e", "e", "e", "e", "r", "r"}, "", "F1", New Rectangle(10, 15, 50, 25), "Arial", 18, Brushes.Black)
        ' The help key is a 70-pixel square at (52, 52). Its path is four 20-pixel corner squares
        ' plus two crossing bands.
        UpdateProgress()
        ' A small caption is drawn below the key label.
        BtnHelpKey.AddText(TrText(364), "Arial Narrow", 10, Brushes.Gray, New Rectangle(10, 40, 50, 20), True, False, False, Graphic.TextScramble.Plain, False)
        UpdateProgress()
        ' The exit key sits at y 958, so its bottom edge is 1080 - 958 - 70 = 52 pixels from the
        ' screen bottom, the same 52-pixel margin the help key has at the top.
        BtnExitKey = New ZsButton("exitkey", "keyboardkey", False, _
                                     New Rectangle(52, 958, 70, 70), New Rectangle(0, 0, 420, 140), _
                                     New Rectangle() {New Rectangle(57, 963, 20, 20), New Rectangle(97, 963, 20, 20), _
                                                      New Rectangle(57, 1003, 20, 20), New Rectangle(97, 1003, 20, 20), _
                                                      New Rectangle(67, 963, 40, 60), New Rectangle(57, 973, 60, 40)}, _
                                      New String() {"e", "e", "e", "e", "r", "r"}, "", "Esc", New Rectangle(10, 15, 50, 25), "Arial", 18, Brushes.Black)
        UpdateProgress()
        BtnExitKey.AddText(TrText(365), "Arial Narrow", 10, Brushes.Gray, New Rectangle(10, 40, 50, 20), True, False, False, Graphic.TextScramble.Plain, False)

        UpdateProgress()
        ' The combo key at y 505 is centred vertically on the reference screen: 505 + 35 = 540.
        BtnComboKey = New ZsButton("combokey", "keyboardkey", False, _
                                     New Rectangle(52, 505, 70, 70), New Rectangle(0, 0, 420, 140), _
                                     New Rectangle() {New Rectangle(57, 510, 20, 20), New Rectangle(97, 510, 20, 20), _
                                                      New Rectangle(57, 550, 20, 20), New Rectangle(97, 550, 20, 20), _
                                                      New Rectangle(67, 510, 40, 60), New Rectangle(57, 520, 60, 40)}, _
                                      New String() {"e", "e", "e", "e", "r", "r"}, "", "F5", New Rectangle(10, 15, 50, 25), "Arial", 18, Brushes.Black)
        UpdateProgress()
        BtnComboKey.AddText(TrText(369), "Arial Narrow", 10, Brushes.Gray, New Rectangle(10, 40, 50, 20), True, False, False, Graphic.TextScramble.Plain, False)
        UpdateProgress()
        GuiFindObjectsGame.GuiButtons.Add(BtnHelpKey)
        UpdateProgress()
        GuiFindObjectsGame.GuiButtons.Add(BtnExitKey)
        UpdateProgress()
        GuiNumberSquareGame.GuiButtons.Add(BtnHelpKey)
        UpdateProgress()
        GuiNumberSquareGame.GuiButtons.Add(BtnExitKey)
        UpdateProgress()
        GuiCatchNumbersGame.GuiButtons.Add(BtnHelpKey)
        UpdateProgress()
        GuiCatchNumbersGame.GuiButtons.Add(BtnExitKey)
        UpdateProgress()
        GuiMatchObjectsGame.GuiButtons.Add(BtnHelpKey)
        UpdateProgress()
        GuiMatchObjectsGame.GuiButtons.Add(BtnExitKey)
        UpdateProgress()
        GuiMatchObjectsGame.GuiButtons.Add(BtnComboKey)
        UpdateProgress()
        ProcessTimer = Now() - LastTimer
        Console.WriteLine(vbNewLine & "KeyboardKeys: " & ProcessTimer.TotalMilliseconds.ToString("0.0000").Replace(",", ".") & vbNewLine)
        LastTimer = Now()

    End Sub

End Class
