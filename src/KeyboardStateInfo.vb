' Keeps a snapshot of which keyboard keys are down, with one private Boolean for each name in the
' Keys enumeration. Input code writes the snapshot through SetKey. Its Select Case maps a key
' value onto its field, or onto every field when the value carries several names. Readers use the
' default Item property, which finds the field by reflection from the key's enumeration name, so
' field names and Keys names must stay in step. Every field starts False, so a new value reports
' no key as down.
Imports System.Reflection

''' <summary>
''' As a Structure, the state is copied on assignment. A snapshot held in another variable keeps its
''' values when the original is later updated, and SetKey called on a temporary copy changes only
''' that copy.
''' </summary>
Public Structure KeyboardStateInfo
    ''' <summary>
    ''' Each field is spelled exactly like its Keys member, including names such as IMEAceept and
    ''' Oemplus, because Item looks fields up by the string from Enum.GetName. If a field and its
    ''' SetKey line are renamed together, the code still compiles, but Item fails for that key.
    ''' Keys.None is zero, so this field holds whatever SetKey last stored for key value zero.
    ''' </summary>
    Private None As Boolean
    Private LButton As Boolean
    Private RButton As Boolean
    Private Cancel As Boolean
    Private MButton As Boolean
    Private XButton1 As Boolean
    Private XButton2 As Boolean
    Private Back As Boolean
    Private Tab As Boolean
    Private LineFeed As Boolean
    Private Clear As Boolean
    ''' <summary>
    ''' Several Keys names share one value, for example Enter and Return, Prior and PageUp, Next
    ''' and PageDown, and CapsLock and Capital. Each name has its own field, and SetKey sets the
    ''' fields of every name of a value, so a read finds the key whichever name it looks up.
    ''' </summary>
    Private Enter As Boolean
    Private [Return] As Boolean
    ''' <summary>
    ''' ShiftKey, ControlKey and Menu are the plain key codes 16, 17 and 18. They are independent of
    ''' the Shift, Control and Alt modifier fields near the end of the structure.
    ''' </summary>
    Private ShiftKey As Boolean
    Private ControlKey As Boolean
    Private Menu As Boolean
    Private Pause As Boolean
    Private CapsLock As Boolean
    Private Capital As Boolean
    ''' <summary>
    ''' HangulMode, HanguelMode and KanaMode share one Keys value, and the HangulMode case of SetKey
    ''' writes all three fields.
    ''' </summary>
    Private HangulMode As Boolean
    Private HanguelMode As Boolean
    Private KanaMode As Boolean
    Private JunjaMode As Boolean
    Private FinalMode As Boolean
    Private KanjiMode As Boolean
    Private HanjaMode As Boolean
    Private Escape As Boolean
    Private IMEConvert As Boolean
    Private IMENonconvert As Boolean
    Private IMEAccept As Boolean
    Private IMEAceept As Boolean
    Private IMEModeChange As Boolean
    Private Space As Boolean
    Private Prior As Boolean
    Private PageUp As Boolean
    Private PageDown As Boolean
    Private [Next] As Boolean
    Private [End] As Boolean
    Private Home As Boolean
    Private Left As Boolean
    Private Up As Boolean
    Private Right As Boolean
    Private Down As Boolean
    Private [Select] As Boolean
    Private Print As Boolean
    Private Execute As Boolean
    Private Snapshot As Boolean
    Private PrintScreen As Boolean
    Private Insert As Boolean
    Private [Delete] As Boolean
    Private Help As Boolean
    Private D0 As Boolean
    Private D1 As Boolean
    Private D2 As Boolean
    Private D3 As Boolean
    Private D4 As Boolean
    Private D5 As Boolean
    Private D6 As Boolean
    Private D7 As Boolean
    Private D8 As Boolean
    Private D9 As Boolean
    Private A As Boolean
    Private B As Boolean
    Private C As Boolean
    Private D As Boolean
    Private E As Boolean
    Private F As Boolean
    Private G As Boolean
    Private H As Boolean
    Private I As Boolean
    Private J As Boolean
    Private K As Boolean
    Private L As Boolean
    Private M As Boolean
    Private N As Boolean
    Private O As Boolean
    Private P As Boolean
    Private Q As Boolean
    Private R As Boolean
    Private S As Boolean
    Private T As Boolean
    Private U As Boolean
    Private V As Boolean
    Private W As Boolean
    Private X As Boolean
    Private Y As Boolean
    Private Z As Boolean
    Private LWin As Boolean
    Private RWin As Boolean
    Private Apps As Boolean
    Private Sleep As Boolean
    Private NumPad0 As Boolean
    Private NumPad1 As Boolean
    Private NumPad2 As Boolean
    Private NumPad3 As Boolean
    Private NumPad4 As Boolean
    Private NumPad5 As Boolean
    Private NumPad6 As Boolean
    Private NumPad7 As Boolean
    Private NumPad8 As Boolean
    Private NumPad9 As Boolean
    Private Multiply As Boolean
    Private Add As Boolean
    Private Separator As Boolean
    Private Subtract As Boolean
    Private [Decimal] As Boolean
    Private Divide As Boolean
    Private F1 As Boolean
    Private F2 As Boolean
    Private F3 As Boolean
    Private F4 As Boolean
    Private F5 As Boolean
    Private F6 As Boolean
    Private F7 As Boolean
    Private F8 As Boolean
    Private F9 As Boolean
    Private F10 As Boolean
    Private F11 As Boolean
    Private F12 As Boolean
    Private F13 As Boolean
    Private F14 As Boolean
    Private F15 As Boolean
    Private F16 As Boolean
    Private F17 As Boolean
    Private F18 As Boolean
    Private F19 As Boolean
    Private F20 As Boolean
    Private F21 As Boolean
    Private F22 As Boolean
    Private F23 As Boolean
    Private F24 As Boolean
    Private NumLock As Boolean
    Private Scroll As Boolean
    ''' <summary>
    ''' The left and right Shift, Control and Menu keys have values of their own, separate from
    ''' ShiftKey, ControlKey and Menu. SetKey never copies one into the other, so a caller that
    ''' reports only LShiftKey leaves ShiftKey as it was.
    ''' </summary>
    Private LShiftKey As Boolean
    Private RShiftKey As Boolean
    Private LControlKey As Boolean
    Private RControlKey As Boolean
    Private LMenu As Boolean
    Private RMenu As Boolean
    Private BrowserBack As Boolean
    Private BrowserForward As Boolean
    Private BrowserRefresh As Boolean
    Private BrowserStop As Boolean
    Private BrowserSearch As Boolean
    Private BrowserFavorites As Boolean
    Private BrowserHome As Boolean
    Private VolumeMute As Boolean
    Private VolumeDown As Boolean
    Private VolumeUp As Boolean
    Private MediaNextTrack As Boolean
    Private MediaPreviousTrack As Boolean
    Private MediaStop As Boolean
    Private MediaPlayPause As Boolean
    Private LaunchMail As Boolean
    Private SelectMedia As Boolean
    Private LaunchApplication1 As Boolean
    Private LaunchApplication2 As Boolean
    Private OemSemicolon As Boolean
    Private Oem1 As Boolean
    Private Oemplus As Boolean
    Private Oemcomma As Boolean
    Private OemMinus As Boolean
    Private OemPeriod As Boolean
    Private Oem2 As Boolean
    Private OemQuestion As Boolean
    Private Oem3 As Boolean
    Private Oemtilde As Boolean
    Private Oem4 As Boolean
    Private OemOpenBrackets As Boolean
    Private OemPipe As Boolean
    Private Oem5 As Boolean
    Private OemCloseBrackets As Boolean
    Private Oem6 As Boolean
    Private OemQuotes As Boolean
    Private Oem7 As Boolean
    Private Oem8 As Boolean
    Private Oem102 As Boolean
    Private OemBackslash As Boolean
    Private ProcessKey As Boolean
    Private Packet As Boolean
    Private Attn As Boolean
    Private Crsel As Boolean
    Private Exsel As Boolean
    Private EraseEof As Boolean
    Private Play As Boolean
    Private Zoom As Boolean
    Private NoName As Boolean
    Private Pa1 As Boolean
    Private OemClear As Boolean
    ''' <summary>
    ''' KeyCode, Shift, Control, Alt and Modifiers are mask and modifier-bit values of Keys rather
    ''' than single key codes. Their fields change only when SetKey receives exactly one of those
    ''' values.
    ''' </summary>
    Private KeyCode As Boolean
    Private Shift As Boolean
    Private Control As Boolean
    Private Alt As Boolean
    Private Modifiers As Boolean


    ''' <summary>
    ''' Reads a key by name: Enum.GetName turns the value into a member name, and reflection reads
    ''' the private field with that name. For Keys.A, value 65, the name is "A" and the result is
    ''' the A field. For a value with two names, such as 13 for Enter and Return, GetName yields one
    ''' of them, and both fields agree because SetKey writes them together.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As Keys) As Boolean
        Get
            ' A value with no single name, such as Keys.A Or Keys.Shift, makes GetName return
            ' Nothing, and GetField then throws ArgumentNullException instead of returning False.
            ' The name lookup and the reflection run again on every read.
            Dim field As FieldInfo = Me.GetType.GetField([Enum].GetName(GetType(Keys), key), BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Passing Me to GetValue boxes a copy of the structure, and the field comes back as an
            ' Object holding a Boolean, which CBool unboxes. Reading therefore never changes the
            ' state.
            Return CBool(field.GetValue(Me))
        End Get
    End Property

    ''' <summary>
    ''' Called internally, should not be used by game developer.
    ''' </summary>
    ''' <param name="key">The key to change.</param>
    ''' <param name="value">The new value for the key.</param>
    ''' <remarks>Should only be called by the input helper classes.</remarks>
    Friend Sub SetKey(ByVal key As Keys, ByVal value As Boolean)
        ' Select Case runs only the first case whose value matches, so the first case of a shared
        ' value sets the fields of all its names. Values that match no case are ignored
        ' without error, and that includes key codes combined with modifier bits.
        Select Case key
            ' Keys.None is zero, so a call with an unset key value lands here and is recorded in
            ' the None field rather than being ignored.
            Case Keys.None : Me.None = value
            Case Keys.LButton : Me.LButton = value
            Case Keys.RButton : Me.RButton = value
            Case Keys.Cancel : Me.Cancel = value
            Case Keys.MButton : Me.MButton = value
            Case Keys.XButton1 : Me.XButton1 = value
            Case Keys.XButton2 : Me.XButton2 = value
            Case Keys.Back : Me.Back = value
            Case Keys.Tab : Me.Tab = value
            Case Keys.LineFeed : Me.LineFeed = value
            Case Keys.Clear : Me.Clear = value
            ' Enter comes before Return and both have the value 13, so SetKey(Keys.Return, True)
            ' also runs this case and sets both fields.
            Case Keys.Enter : Me.Enter = value : Me.Return = value
            Case Keys.Return : Me.Return = value
            Case Keys.ShiftKey : Me.ShiftKey = value
            Case Keys.ControlKey : Me.ControlKey = value
            Case Keys.Menu : Me.Menu = value
            Case Keys.Pause : Me.Pause = value
            Case Keys.CapsLock : Me.CapsLock = value : Me.Capital = value
            Case Keys.Capital : Me.Capital = value
            ' HangulMode, HanguelMode and KanaMode all carry the value 21, so this one case
            ' handles a call made with any of the three names.
            Case Keys.HangulMode : Me.HangulMode = value : Me.HanguelMode = value : Me.KanaMode = value
            Case Keys.HanguelMode : Me.HanguelMode = value
            Case Keys.KanaMode : Me.KanaMode = value
            Case Keys.JunjaMode : Me.JunjaMode = value
            Case Keys.FinalMode : Me.FinalMode = value
            Case Keys.KanjiMode : Me.KanjiMode = value : Me.HanjaMode = value
            Case Keys.HanjaMode : Me.HanjaMode = value
            Case Keys.Escape : Me.Escape = value
            Case Keys.IMEConvert : Me.IMEConvert = value
            Case Keys.IMENonconvert : Me.IMENonconvert = value
            Case Keys.IMEAccept : Me.IMEAccept = value : Me.IMEAceept = value
            Case Keys.IMEAceept : Me.IMEAceept = value
            Case Keys.IMEModeChange : Me.IMEModeChange = value
            Case Keys.Space : Me.Space = value
            Case Keys.Prior : Me.Prior = value : Me.PageUp = value
            Case Keys.PageUp : Me.PageUp = value
            ' Here the alias written second, Next, shares the value 34 with PageDown. The order of
            ' the cases decides which one runs, not the name the caller used, so either name sets
            ' both fields.
            Case Keys.PageDown : Me.PageDown = value : Me.Next = value
            Case Keys.Next : Me.Next = value
            Case Keys.End : Me.End = value
            Case Keys.Home : Me.Home = value
            Case Keys.Left : Me.Left = value
            Case Keys.Up : Me.Up = value
            Case Keys.Right : Me.Right = value
            Case Keys.Down : Me.Down = value
            Case Keys.Select : Me.Select = value
            Case Keys.Print : Me.Print = value
            Case Keys.Execute : Me.Execute = value
            ' Snapshot and PrintScreen share the value 44, and both fields are set, so Item gives
            ' the same answer for either name.
            Case Keys.Snapshot : Me.Snapshot = value : Me.PrintScreen = value
            Case Keys.PrintScreen : Me.PrintScreen = value
            Case Keys.Insert : Me.Insert = value
            Case Keys.Delete : Me.Delete = value
            Case Keys.Help : Me.Help = value
            Case Keys.D0 : Me.D0 = value
            Case Keys.D1 : Me.D1 = value
            Case Keys.D2 : Me.D2 = value
            Case Keys.D3 : Me.D3 = value
            Case Keys.D4 : Me.D4 = value
            Case Keys.D5 : Me.D5 = value
            Case Keys.D6 : Me.D6 = value
            Case Keys.D7 : Me.D7 = value
            Case Keys.D8 : Me.D8 = value
            Case Keys.D9 : Me.D9 = value
            Case Keys.A : Me.A = value
            Case Keys.B : Me.B = value
            Case Keys.C : Me.C = value
            Case Keys.D : Me.D = value
            Case Keys.E : Me.E = value
            Case Keys.F : Me.F = value
            Case Keys.G : Me.G = value
            Case Keys.H : Me.H = value
            Case Keys.I : Me.I = value
            Case Keys.J : Me.J = value
            Case Keys.K : Me.K = value
            Case Keys.L : Me.L = value
            Case Keys.M : Me.M = value
            Case Keys.N : Me.N = value
            Case Keys.O : Me.O = value
            Case Keys.P : Me.P = value
            Case Keys.Q : Me.Q = value
            Case Keys.R : Me.R = value
            Case Keys.S : Me.S = value
            Case Keys.T : Me.T = value
            Case Keys.U : Me.U = value
            Case Keys.V : Me.V = value
            Case Keys.W : Me.W = value
            Case Keys.X : Me.X = value
            Case Keys.Y : Me.Y = value
            Case Keys.Z : Me.Z = value
            Case Keys.LWin : Me.LWin = value
            Case Keys.RWin : Me.RWin = value
            Case Keys.Apps : Me.Apps = value
            Case Keys.Sleep : Me.Sleep = value
            Case Keys.NumPad0 : Me.NumPad0 = value
            Case Keys.NumPad1 : Me.NumPad1 = value
            Case Keys.NumPad2 : Me.NumPad2 = value
            Case Keys.NumPad3 : Me.NumPad3 = value
            Case Keys.NumPad4 : Me.NumPad4 = value
            Case Keys.NumPad5 : Me.NumPad5 = value
            Case Keys.NumPad6 : Me.NumPad6 = value
            Case Keys.NumPad7 : Me.NumPad7 = value
            Case Keys.NumPad8 : Me.NumPad8 = value
            Case Keys.NumPad9 : Me.NumPad9 = value
            Case Keys.Multiply : Me.Multiply = value
            Case Keys.Add : Me.Add = value
            Case Keys.Separator : Me.Separator = value
            Case Keys.Subtract : Me.Subtract = value
            Case Keys.Decimal : Me.Decimal = value
            Case Keys.Divide : Me.Divide = value
            Case Keys.F1 : Me.F1 = value
            Case Keys.F2 : Me.F2 = value
            Case Keys.F3 : Me.F3 = value
            Case Keys.F4 : Me.F4 = value
            Case Keys.F5 : Me.F5 = value
            Case Keys.F6 : Me.F6 = value
            Case Keys.F7 : Me.F7 = value
            Case Keys.F8 : Me.F8 = value
            Case Keys.F9 : Me.F9 = value
            Case Keys.F10 : Me.F10 = value
            Case Keys.F11 : Me.F11 = value
            Case Keys.F12 : Me.F12 = value
            Case Keys.F13 : Me.F13 = value
            Case Keys.F14 : Me.F14 = value
            Case Keys.F15 : Me.F15 = value
            Case Keys.F16 : Me.F16 = value
            Case Keys.F17 : Me.F17 = value
            Case Keys.F18 : Me.F18 = value
            Case Keys.F19 : Me.F19 = value
            Case Keys.F20 : Me.F20 = value
            Case Keys.F21 : Me.F21 = value
            Case Keys.F22 : Me.F22 = value
            Case Keys.F23 : Me.F23 = value
            Case Keys.F24 : Me.F24 = value
            Case Keys.NumLock : Me.NumLock = value
            Case Keys.Scroll : Me.Scroll = value
            Case Keys.LShiftKey : Me.LShiftKey = value
            Case Keys.RShiftKey : Me.RShiftKey = value
            Case Keys.LControlKey : Me.LControlKey = value
            Case Keys.RControlKey : Me.RControlKey = value
            Case Keys.LMenu : Me.LMenu = value
            Case Keys.RMenu : Me.RMenu = value
            Case Keys.BrowserBack : Me.BrowserBack = value
            Case Keys.BrowserForward : Me.BrowserForward = value
            Case Keys.BrowserRefresh : Me.BrowserRefresh = value
            Case Keys.BrowserStop : Me.BrowserStop = value
            Case Keys.BrowserSearch : Me.BrowserSearch = value
            Case Keys.BrowserFavorites : Me.BrowserFavorites = value
            Case Keys.BrowserHome : Me.BrowserHome = value
            Case Keys.VolumeMute : Me.VolumeMute = value
            Case Keys.VolumeDown : Me.VolumeDown = value
            Case Keys.VolumeUp : Me.VolumeUp = value
            Case Keys.MediaNextTrack : Me.MediaNextTrack = value
            Case Keys.MediaPreviousTrack : Me.MediaPreviousTrack = value
            Case Keys.MediaStop : Me.MediaStop = value
            Case Keys.MediaPlayPause : Me.MediaPlayPause = value
            Case Keys.LaunchMail : Me.LaunchMail = value
            Case Keys.SelectMedia : Me.SelectMedia = value
            Case Keys.LaunchApplication1 : Me.LaunchApplication1 = value
            Case Keys.LaunchApplication2 : Me.LaunchApplication2 = value
            ' The Oem pairs that follow keep the same rule: each pair's first case, such as
            ' OemSemicolon with Oem1 at value 186, writes both names.
            Case Keys.OemSemicolon : Me.OemSemicolon = value : Me.Oem1 = value
            Case Keys.Oem1 : Me.Oem1 = value
            Case Keys.Oemplus : Me.Oemplus = value
            Case Keys.Oemcomma : Me.Oemcomma = value
            Case Keys.OemMinus : Me.OemMinus = value
            Case Keys.OemPeriod : Me.OemPeriod = value
            Case Keys.Oem2 : Me.Oem2 = value : Me.OemQuestion = value
            Case Keys.OemQuestion : Me.OemQuestion = value
            Case Keys.Oem3 : Me.Oem3 = value : Me.Oemtilde = value
            Case Keys.Oemtilde : Me.Oemtilde = value
            Case Keys.Oem4 : Me.Oem4 = value : Me.OemOpenBrackets = value
            Case Keys.OemOpenBrackets : Me.OemOpenBrackets = value
            Case Keys.OemPipe : Me.OemPipe = value : Me.Oem5 = value
            Case Keys.Oem5 : Me.Oem5 = value
            Case Keys.OemCloseBrackets : Me.OemCloseBrackets = value : Me.Oem6 = value
            Case Keys.Oem6 : Me.Oem6 = value
            Case Keys.OemQuotes : Me.OemQuotes = value : Me.Oem7 = value
            Case Keys.Oem7 : Me.Oem7 = value
            ' Oem8 has a value of its own with no second name, so it sets one field only.
            Case Keys.Oem8 : Me.Oem8 = value
            Case Keys.Oem102 : Me.Oem102 = value : Me.OemBackslash = value
            Case Keys.OemBackslash : Me.OemBackslash = value
            Case Keys.ProcessKey : Me.ProcessKey = value
            Case Keys.Packet : Me.Packet = value
            Case Keys.Attn : Me.Attn = value
            Case Keys.Crsel : Me.Crsel = value
            Case Keys.Exsel : Me.Exsel = value
            Case Keys.EraseEof : Me.EraseEof = value
            Case Keys.Play : Me.Play = value
            Case Keys.Zoom : Me.Zoom = value
            Case Keys.NoName : Me.NoName = value
            Case Keys.Pa1 : Me.Pa1 = value
            Case Keys.OemClear : Me.OemClear = value
            ' KeyCode is the mask 0xFFFF, and it is stored as though it were a key only when it is
            ' passed alone.
            Case Keys.KeyCode : Me.KeyCode = value
            ' Shift, Control and Alt are the modifier bits 0x10000, 0x20000 and 0x40000. Setting
            ' one of them never touches ShiftKey, ControlKey or Menu.
            Case Keys.Shift : Me.Shift = value
            Case Keys.Control : Me.Control = value
            Case Keys.Alt : Me.Alt = value
            ' Modifiers is the mask of all modifier bits, which is negative as an Integer. Like
            ' the other masks, it matches only when it is passed unchanged.
            Case Keys.Modifiers : Me.Modifiers = value
        End Select
    End Sub
End Structure
