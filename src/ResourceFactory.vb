Imports System.Reflection
Imports System.ComponentModel

Public Class ResourceFactory
    ''' <summary>
    ''' The GameEngine in which this Factory resides
    ''' </summary>
    Private _Engine As GameEngine

    ''' <summary>
    ''' The SpriteFactory responsible for creating Sprites for resources
    ''' </summary>
    Public ReadOnly SpriteFactory As SpriteFactory
    ''' <summary>
    ''' The GameEngine in which this Factory resides
    ''' </summary>
    Public ReadOnly Property Engine() As GameEngine
        Get
            Return _Engine
        End Get
    End Property

    ''' <summary>
    ''' Create a new ResourceFactory
    ''' </summary>
    ''' <param name="withEngine">The Game Engine in which this Factory will reside</param>
    ''' <remarks>This constructor is marked internal because only
    ''' instances of GameEngine should be able to create a 
    ''' new ResourceFactory</remarks>
    Protected Friend Sub New(ByVal withEngine As GameEngine)
        ' Engine is still Nothing while the SpriteFactory constructor runs.
        SpriteFactory = New SpriteFactory(Me)
        _Engine = withEngine
    End Sub

    Public Shared Sub SetPropertyValueFromString(ByVal info As PropertyInfo _
                                           , ByVal target As Object _
                                           , ByVal valueString As String)
        Dim newValue As Object = Nothing
        Dim intVal As Integer
        Dim uintVal As UInteger
        Dim longVal As Long
        Dim ulongVal As ULong
        Dim doubleVal As Double
        Dim floatVal As Single
        Dim decVal As Decimal
        Dim boolVal As Boolean
        ' Types must match exactly, so Nullable types, enums, Short or Byte fall through and
        ' are never set.
        Dim info_Type = info.PropertyType
        If info_Type Is GetType(String) Then
            newValue = valueString
        ElseIf info_Type Is GetType(Integer) Then
            If Integer.TryParse(valueString, intVal) Then
                newValue = intVal
            End If
        ElseIf info_Type Is GetType(UInteger) Then
            ' Out-of-range text fails rather than wraps; "-1" leaves a UInteger property
            ' unchanged.
            If UInteger.TryParse(valueString, uintVal) Then
                newValue = uintVal
            End If
        ElseIf info_Type Is GetType(Long) Then
            If Long.TryParse(valueString, longVal) Then
                newValue = longVal
            End If
        ElseIf info_Type Is GetType(ULong) Then
            If ULong.TryParse(valueString, ulongVal) Then
                newValue = ulongVal
            End If
        ElseIf info_Type Is GetType(Double) Then
            ' Parsing follows the current culture, so "1,5" reads as 1.5 only where the comma
            ' is the decimal separator.
            If Double.TryParse(valueString, doubleVal) Then
                newValue = doubleVal
            End If
        ElseIf info_Type Is GetType(Single) Then
            If Single.TryParse(valueString, floatVal) Then
                newValue = floatVal
            End If
        ElseIf info_Type Is GetType(Decimal) Then
            If Decimal.TryParse(valueString, decVal) Then
                newValue = decVal
            End If
        ElseIf info_Type Is GetType(Boolean) Then
            ' Only "True" or "False" in any letter case parse; "1" and "yes" fail.
            If Boolean.TryParse(valueString, boolVal) Then
                newValue = boolVal
            End If
        End If

        ' Nothing here means an unmatched type, a failed parse or a Nothing string, so the
        ' property keeps its old value and no error is raised.
        If newValue IsNot Nothing Then
            info.SetValue(target, newValue, Nothing)
        End If
    End Sub

End Class
