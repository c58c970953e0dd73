' Holds the program's persistence and startup helpers. It writes the main form's geometry, slot
' numbers and control values to a plain-text name=value file beside the executable, reads them
' back, and then pulls the form back onto the screens. Save_INI formats lines with the TabString
' overloads, and Load_INI splits each line with ExtractParamName and converts values with the Val_
' helpers, so the names written and the names matched in the Select Case must stay identical. The
' waveform tables are filled from resources and from a UserShapes folder into module-level arrays,
' which the wave generator indexes when a table shape is selected.
Imports System.IO
Module Module_SaveLoad
    Friend EventsAreEnabled As Boolean

    '=============================================================================================
    '    AppTitleAndVersion
    'Param: Title to show before the Application Version (default: assembly name)

#Region "App Title and Version"
    ' Example:  Snippets - V1.45
    '=============================================================================================
    Friend Function AppTitleAndVersion(Optional ByVal Title As String = "") As String
        If Title = "" Then Title = Replace(My.Application.Info.AssemblyName, "_", " ")
        Dim asm() As String = Split(My.Application.Info.Version.ToString, ".")
        Return Title & " - V" & asm(0) & "." & asm(1)
    End Function
#End Region

#Region "Platform Divergences"
    '=============================================================================================
    '   CanUseWindowsDlls

    '   Is this Windows? Yes -> return true
    '   Some exceptions are 
    '                mono (uses an OpenGL library instead of DirectX)
    '                Ubuntu or Suse?
    '                Mac OSX
    '=============================================================================================
    Friend Function CanUseWindowsDlls() As Boolean
        ' Only the four Windows platform IDs count as Windows; every other PlatformID value,
        ' including Unix and MacOSX, falls to Case Else.
        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32S, PlatformID.Win32Windows, PlatformID.Win32NT, PlatformID.WinCE       ' Windows
                Return True
            Case Else                                                                               ' Mac, Unix, Xbox, ...
                Return False
        End Select
    End Function

    '=============================================================================================
    '   PlatformAdjustedFileName

    'If not windows change backslash to slash
    ' and if use drive letters, use a default file name
    '=============================================================================================
    Friend Function PlatformAdjustedFileName(ByVal FileName As String, Optional ByVal DefaultName As String = "") As String
        ' On Windows, forward slashes become backslashes. Elsewhere, a name containing a colon,
        ' such as C:\data\a.txt, is replaced whole by DefaultName before separators are converted,
        ' while sub\a.txt becomes sub/a.txt.
        If CanUseWindowsDlls() Then
            FileName = Replace(FileName, "/", "\")
            Return FileName
        Else
            If FileName.Contains(":") Then FileName = DefaultName
            FileName = Replace(FileName, "\", "/")
            Return FileName
        End If
    End Function
#End Region

#Region "Form position"
    '=============================================================================================
    '   LimitFormPosition

    ' Ensure the form is not out of screen
    ' Also set a minimum size for the restore state
    '=============================================================================================
    Private SB As Rectangle
    ''' <summary>
    ''' Only a Normal window is adjusted. Load_INI calls this last, after it may have set
    ''' WindowState, so a maximized or minimized form keeps its loaded bounds untouched.
    ''' </summary>
    Friend Sub LimitFormPosition(ByVal f As Form)

        ' Ensure the form is not out of screen
        If f.WindowState <> FormWindowState.Normal Then Return
        ' The screen bounds must be gathered before EnsureFormVisible clamps against SB.
        GetMaxScreenBounds()
        EnsureFormVisible(f)

    End Sub
    ''' <summary>
    ''' Unions the working area of every attached screen into SB. SB is never reset, so across calls
    ''' it only grows and keeps any area it held before.
    ''' </summary>
    Private Sub GetMaxScreenBounds()
        For Each S As Screen In Screen.AllScreens
            SB = Rectangle.Union(SB, S.WorkingArea)
        Next
    End Sub

    'WindowState=Normal -> bring back if out of range and enlarge if too small
    Private Sub EnsureFormVisible(ByVal frm As Form)
        With frm
            ' Size is clamped first so the position limits below use the final width: no larger
            ' than the combined screen area and no smaller than 32 by 24.
            .Width = Math.Min(.Width, SB.Width)
            .Height = Math.Min(.Height, SB.Height)
            .Width = Math.Max(.Width, 32)
            .Height = Math.Max(.Height, 24)
            ' At least 50 pixels stay inside the right edge, the top stays at least 100 pixels
            ' above the bottom, at least 100 pixels stay inside the left edge, and the top may
            ' rise at most 10 pixels above the area. For example, with bounds starting at 0, an
            ' 800-wide form at Left -1000 moves to -700.
            .Left = Math.Min(.Left, SB.Right - 50)
            .Top = Math.Min(.Top, SB.Bottom - 100)
            .Left = Math.Max(.Left, SB.Left + 100 - .Width)
            .Top = Math.Max(.Top, SB.Top - 10)
        End With
    End Sub
    ''' <summary>
    ''' Returns the bounds to persist: the live bounds for a Normal window, otherwise RestoreBounds,
    ''' so a maximized or minimized form saves the size it returns to.
    ''' </summary>
    Friend Function GetFormRectangle(ByVal frm As Form) As Rectangle
        If frm.WindowState = FormWindowState.Normal Then
            Return frm.Bounds
        Else
            Return frm.RestoreBounds
        End If
    End Function
#End Region

#Region "Combo from Enum - then easy SetText and GetText"
    '=============================================================================================
    '   Create a combo from an Enum
    '=============================================================================================
    Friend Sub Combo_InitFromEnum(ByVal combo As ComboBox, ByVal enumType As Type)
        ' [Enum].GetNames lists names ordered by underlying value, so for consecutive values
        ' starting at zero, such as WaveShapes, each item's index equals its enum value. Existing
        ' items are not cleared, so a second call adds the names again.
        For Each S As String In [Enum].GetNames(enumType)
            combo.Items.Add(S)
        Next
    End Sub
#End Region

#Region "INI Text Strings"
    '=============================================================================================
    '   INI Text Strings - Build a multi-line string
    '   example:  TabString("Amplitude", 20)  --> Amplitude=                         20
    '   and skip even if value is NaN (not a number)
    '=============================================================================================

    Private Function TabString(ByVal Name As String, _
                               Optional ByVal Value As Double = Double.NaN, _
                               Optional ByVal fmt As String = "") As String
        ' Pads so values line up: names shorter than 22 characters get spaces up to 22, and longer
        ' names get none. A NaN value (the default) returns the bare name, which is how headers
        ' and blank lines are written. Integer and enum arguments also land here by widening to
        ' Double. Invariant formatting writes a dot decimal; for example, ("Shift", 2.5) gives
        ' "Shift=" then 17 spaces and "2.5".
        Dim spaces As Integer = Math.Max(0, 22 - Name.Length)
        If Double.IsNaN(Value) Then Return Name
        Return Name & "=" & StrDup(spaces, " ") & Value.ToString(fmt, GCI)
    End Function
    ''' <summary>
    ''' Writes True or False as Boolean.ToString gives them, and Load_INI compares against "True"
    ''' exactly, so these texts must stay as they are.
    ''' </summary>
    Private Function TabString(ByVal Name As String, ByVal Value As Boolean) As String
        Dim spaces As Integer = Math.Max(0, 22 - Name.Length)
        Return Name & "=" & StrDup(spaces, " ") & Value.ToString
    End Function
    ''' <summary>
    ''' The string is written as is. Any equals signs inside it survive reading back, because
    ''' ExtractParamName splits only at the first one.
    ''' </summary>
    Private Function TabString(ByVal Name As String, ByVal Value As String) As String
        Dim spaces As Integer = Math.Max(0, 22 - Name.Length)
        Return Name & "=" & StrDup(spaces, " ") & Value
    End Function
#End Region

#Region "INI Params Extraction"
    '=============================================================================================
    '   INI Params Extraction

    '   Use:  case param_name
    '                  MyValue = Val_xxxx(param_string)
    '         end select

    'converts the read string to a number ( . instead of , )  in Italy separator is the comma, 
    'and the read string could be like  1,234 instead of 1.234
    '=============================================================================================

    Private Function Val_Single(ByVal l As String) As Single
        ' Val reads only a dot as the decimal separator, so commas are swapped first and "1,5"
        ' gives 1.5. Val stops at the first character it cannot parse and gives 0 when no number
        ' leads the text.
        Return CSng(Val(l.Replace(",", ".")))
    End Function
    Private Function Val_Double(ByVal l As String) As Double
        Return Val(l.Replace(",", "."))
    End Function
    Private Function Val_Int(ByVal l As String) As Integer
        ' There is no comma replacement here, so "1,5" reads as 1. CInt rounds fractional results
        ' to the nearest integer, with ties going to the even one.
        Return CInt(Val(l))
    End Function

    Private Function ExtractParamName(ByRef s As String) As String
        '  Giving this string:  Name = Value
        '  Returns the name (left side of equal) and delete it from the passed string (leaving the value)
        '  If not present return the trimmed string and leave an empty value
        Dim p As Integer = InStr(s, "=")
        ' The split is at the first equals sign, so a header line of equals signs gives an empty
        ' name that matches no Case in Load_INI. For example, "Amplitude=   20" returns
        ' "Amplitude" and leaves s as "20".
        If p > 0 Then
            ExtractParamName = Trim(Microsoft.VisualBasic.Left(s, p - 1))
            s = Trim(Mid(s, p + 1))
        Else
            ExtractParamName = Trim(s)
            s = ""
        End If
    End Function
#End Region

#Region "Data Save/Load - one file for all - easy to restore on card change"
    '=============================================================================================
    '   Access to Assembly Name - it is not simple to do in My
    '=============================================================================================
    Private Function AssemblyName() As String
        Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
    End Function

    '=====================================================================================================
    '     S A V E   I N I
    '=====================================================================================================

    Friend Sub Save_INI()

        ' For an executable named X.exe, the file is X_INI.txt in the startup folder, the same
        ' path Load_INI builds.
        Dim FileNameSave As String = Path.GetFileNameWithoutExtension(Application.ExecutablePath)
        Dim writer As StreamWriter, INIFileName As String = Application.StartupPath & "\" & FileNameSave & "_INI.txt"
        writer = Nothing

        Try
            ' CreateText overwrites any previous file. Any exception while writing is swallowed
            ' and can leave a partial file.
            writer = File.CreateText(INIFileName)

            writer.WriteLine(" Program Params")
            writer.WriteLine("===========================================")
            ' Because GetFormRectangle supplies the restore bounds, the geometry saved is the
            ' normal-state one. WindowState goes through the Double overload, so it is written as
            ' its number.
            With GetFormRectangle(Form1)
                writer.WriteLine(TabString("Form1_Top", .Top))
                writer.WriteLine(TabString("Form1_Left", .Left))
                writer.WriteLine(TabString("Form1_Width", .Width))
                writer.WriteLine(TabString("Form1_Height", .Height))
                writer.WriteLine(TabString("Form1_WindowState", Form1.WindowState))
            End With

            ' An empty name with the NaN default writes a blank line. The header lines below
            ' contain no equals sign, so Load_INI matches them to no Case.
            writer.WriteLine(TabString(""))
            writer.WriteLine(TabString(" Slots"))
            writer.WriteLine("===========================================")
            ' Slot numbers are written as whole numbers through the Double overload and read back
            ' with Val_Int.
            writer.WriteLine(TabString("SlotOutput", Form1.txt_SlotOutput.NumericValueInteger))
            writer.WriteLine(TabString("SlotAmplitude", Form1.txt_SlotAmplitude.NumericValueInteger))
            writer.WriteLine(TabString("SlotShift", Form1.txt_SlotShift.NumericValueInteger))
            writer.WriteLine(TabString("SlotFrequency", Form1.txt_SlotFrequency.NumericValueInteger))
            writer.WriteLine(TabString("SlotWaveform", Form1.txt_SlotWaveform.NumericValueInteger))

            writer.WriteLine(TabString(""))
            writer.WriteLine(TabString(" Controls"))
            writer.WriteLine("===========================================")
            writer.WriteLine(TabString("Amplitude", Form1.txt_Amplitude.NumericValue))
            writer.WriteLine(TabString("Shift", Form1.txt_Shift.NumericValue))
            writer.WriteLine(TabString("Frequency", Form1.txt_Frequency.NumericValue))
            writer.WriteLine(TabString("ConstantSpeed", Form1.chk_ConstantSpeed.Checked))
            writer.WriteLine(TabString("MinFreq", Form1.txt_MinFreq.NumericValue))
            writer.WriteLine(TabString("Shape", Form1.cmb_Shape.Text))
            ' RunEnabled is the module flag that gates output in the timer tick, so the stored run
            ' state is restored by Load_INI.
            writer.WriteLine(TabString("RunEnabled", RunEnabled))

        Catch
        End Try
        ' Close sits in its own Try because writer is still Nothing when CreateText failed.
        ' Closing also flushes the buffered lines to the file.
        Try : writer.Close() : Catch : End Try
    End Sub

    '=====================================================================================================
    '       L O A D    I N I
    '=====================================================================================================

    Friend Sub Load_INI()

        ' Any statement that throws is skipped and execution continues with the next one, so a
        ' malformed value leaves that setting as it was.
        On Error Resume Next

        Dim FL As String = ""
        Dim FileNameSave As String = Path.GetFileNameWithoutExtension(Application.ExecutablePath)
        Dim Reader As StreamReader, INIFileName As String = Application.StartupPath & "\" & FileNameSave & "_INI.txt"

        ' With no file, every setting keeps its current value and only the position check below
        ' runs.
        If My.Computer.FileSystem.FileExists(INIFileName) Then

            Reader = File.OpenText(INIFileName)
            While Not Reader.EndOfStream

                FL = Reader.ReadLine
                ' ExtractParamName strips the name from FL, leaving only the value text for the
                ' Case bodies. Unknown names, headers and blank lines fall through. Settings apply
                ' in file order, so the form size and position are set before WindowState.
                Select Case ExtractParamName(FL)

                    Case "Form1_Top"          : Form1.Top = Val_Int(FL)
                    Case "Form1_Left"         : Form1.Left = Val_Int(FL)
                    Case "Form1_Width"        : Form1.Width = Val_Int(FL)
                    Case "Form1_Height"       : Form1.Height = Val_Int(FL)
                    ' The window state was stored as its number; Val reads it and CType turns it
                    ' back into the enum.
                    Case "Form1_WindowState"  : Form1.WindowState = CType(Val(FL), FormWindowState)
                    Case "SlotOutput"         : Form1.txt_SlotOutput.NumericValueInteger = Val_Int(FL)
                    Case "SlotAmplitude"      : Form1.txt_SlotAmplitude.NumericValueInteger = Val_Int(FL)
                    Case "SlotShift"          : Form1.txt_SlotShift.NumericValueInteger = Val_Int(FL)
                    Case "SlotFrequency"      : Form1.txt_SlotFrequency.NumericValueInteger = Val_Int(FL)
                    Case "SlotWaveform"       : Form1.txt_SlotWaveform.NumericValueInteger = Val_Int(FL)
                    Case "Amplitude"          : Form1.txt_Amplitude.NumericValue = Val_Double(FL)
                    Case "Shift"              : Form1.txt_Shift.NumericValue = Val_Double(FL)
                    Case "Frequency"          : Form1.txt_Frequency.NumericValue = Val_Double(FL)
                    ' Any text other than exactly True clears the flag.
                    Case "ConstantSpeed"      : Form1.chk_ConstantSpeed.Checked = (FL = "True")
                    Case "MinFreq"            : Form1.txt_MinFreq.NumericValue = Val_Double(FL)
                    Case "Shape"              : Form1.cmb_Shape.Text = FL
                    Case "RunEnabled"         : RunEnabled = (FL = "True")
                End Select
            End While
            Reader.Close()

        End If

        ' This runs whether or not a file was read.
        LimitFormPosition(Form1)

    End Sub

#End Region

    '=============================================================================================
    '   Load ECG_OCG_Data from Resources
    '=============================================================================================
    Friend Sub Load_ECG_OCG_Data()
        ' Each resource text becomes a 4000-entry table through Load_ECG_Data. The user shapes
        ' keep the length of their file, or fall back to the two-point default.
        Load_ECG_Data(My.Resources.ECG_1, EcgData1)
        Load_ECG_Data(My.Resources.ECG_2, EcgData2)
        Load_ECG_Data(My.Resources.OCG_1, OcgData1)
        Load_ECG_Data(My.Resources.OCG_2, OcgData2)
        Load_ECG_Data(My.Resources.OCG_3, OcgData3)

        Load_UserShape("Shape1.txt", UserShape1)
        Load_UserShape("Shape2.txt", UserShape2)
        Load_UserShape("Shape3.txt", UserShape3)
        Load_UserShape("Shape4.txt", UserShape4)
        Load_UserShape("Shape5.txt", UserShape5)
    End Sub

    ''' <summary>
    ''' These tables of sample values stay Nothing until Load_ECG_OCG_Data runs. The generator reads
    ''' them by position within the cycle.
    ''' </summary>
    Friend EcgData1() As Single
    Friend EcgData2() As Single
    Friend OcgData1() As Single
    Friend OcgData2() As Single
    Friend OcgData3() As Single


    '=============================================================================================
    '   Load ECG_Data from Resources
    '=============================================================================================
    Friend Sub Load_ECG_Data(ByVal ResourceString As String, ByRef array() As Single)
        ' Splitting on carriage return leaves the line feed at the start of each following piece.
        ' Val ignores line feeds and blanks, so each piece still parses, and a trailing empty
        ' piece becomes 0.
        Dim SLN() As String = ResourceString.Split(CChar(vbCr))
        ReDim array(SLN.Length - 1)
        For i As Integer = 0 To SLN.Length - 1
            array(i) = CSng(Val(SLN(i)))
        Next
        ' Resampling gives every built-in table the same 4000 entries whatever the line count: for
        ' example, 1000 lines are interpolated up, and 8000 are averaged down in pairs.
        Array_Resample(array, 4000)
    End Sub

    '=============================================================================================
    '   Load UserShape from Folder
    '=============================================================================================
    Friend Sub Load_UserShape(ByVal fname As String, ByRef array() As Single)
        ' Shape files are read from a UserShapes folder under the startup folder. They are parsed
        ' like the resource tables but are not resampled.
        fname = Application.StartupPath & "\UserShapes\" & fname
        If My.Computer.FileSystem.FileExists(fname) Then
            Dim TR As TextReader = New StreamReader(fname)
            Dim S1 As String = TR.ReadToEnd
            TR.Close()
            Dim SLN() As String = S1.Split(CChar(vbCr))
            ReDim array(SLN.Length - 1)
            For i As Integer = 0 To SLN.Length - 1
                array(i) = CSng(Val(SLN(i)))
            Next
        End If
        ' A missing file leaves the array as it was. If the array was never filled, or the file
        ' gave fewer than two values, a two-point shape of 0 and 1000 is used, which the generator
        ' plays as 0 for the first half of each cycle and 1000 for the second.
        If array Is Nothing OrElse array.Length < 2 Then
            ReDim array(1)
            array(0) = 0
            array(1) = 1000
        End If
    End Sub

    ''' <summary>
    ''' After Load_UserShape runs, each of these holds at least two values.
    ''' </summary>
    Friend UserShape1() As Single
    Friend UserShape2() As Single
    Friend UserShape3() As Single
    Friend UserShape4() As Single
    Friend UserShape5() As Single
End Module
