Imports System.Reflection

''' <summary>
''' The default value reports every button up and the pointer at (0, 0). Because this is a
''' structure, SetButton and SetLocation change only the variable they are called on, so
''' handlers must update the stored instance and not a copy.
''' </summary>
Public Structure MouseStateInfo
    Private None As Boolean
    Private Left As Boolean
    Private Right As Boolean
    Private Middle As Boolean
    Private XButton1 As Boolean
    Private XButton2 As Boolean
    Private _MouseLocation As Point

    ''' <summary>
    ''' Field names must match MouseButtons names exactly, because the field is looked up by
    ''' name. A combined value such as Left Or Right has no single name, so GetName returns
    ''' Nothing and GetField throws.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal button As MouseButtons) As Boolean
        Get
            Dim field As FieldInfo = Me.GetType.GetField([Enum].GetName(GetType(MouseButtons), button), BindingFlags.NonPublic Or BindingFlags.Instance)
            Return CBool(field.GetValue(Me))
        End Get
    End Property

    Public ReadOnly Property MouseLocation As Point
        Get
            Return Me._MouseLocation
        End Get
    End Property

    ''' <summary>
    ''' Called internally, should not be used by game developer.
    ''' </summary>
    ''' <param name="button">The button to change.</param>
    ''' <param name="value">The new value for the button.</param>
    ''' <remarks>Should only be called by the input helper classes.</remarks>
    Friend Sub SetButton(ByVal button As MouseButtons, ByVal value As Boolean)
        ' Combined or unlisted button values match no case and are ignored.
        Select Case button
            Case MouseButtons.None : Me.None = value
            Case MouseButtons.Left : Me.Left = value
            Case MouseButtons.Right : Me.Right = value
            Case MouseButtons.Middle : Me.Middle = value
            Case MouseButtons.XButton1 : Me.XButton1 = value
            Case MouseButtons.XButton2 : Me.XButton2 = value
        End Select
    End Sub

    ''' <summary>
    ''' Called internally, should not be used by game developer.
    ''' </summary>
    ''' <param name="toValue">The new value for mouse location.</param>
    ''' <remarks>Should only be called by the input helper classes.</remarks>
    Friend Sub SetLocation(ByVal toValue As Point)
        Me._MouseLocation = toValue
    End Sub
End Structure
