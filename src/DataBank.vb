Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

<Serializable()>
Public Class DataBank
    ''' <summary>
    ''' Holds one inner dictionary per type argument T, so one key name can hold separate values
    ''' under different types; for example, SetValue(Of Integer)("x", 1) and SetValue(Of
    ''' String)("x", "a") both stay stored.
    ''' </summary>
    Protected _DataDictionaries As Dictionary(Of Type, Dictionary(Of String, Object))
    Sub New()
        _DataDictionaries = New Dictionary(Of Type, Dictionary(Of String, Object))
    End Sub
    Public Shared Function Load(ByVal fromFile As String) As DataBank
        Dim bf As New BinaryFormatter With {.Binder = New SavedTypesBinder}
        ' FileMode.Open throws if the file is missing; any type name in the stream outside the
        ' binder's list stops the read with SerializationException.
        Using fs As FileStream = File.Open(fromFile, FileMode.Open)
            Return bf.Deserialize(fs)
        End Using
    End Function
    ''' <summary>
    ''' GetDictionary adds an empty dictionary for a type not seen before, so even this query can
    ''' grow the bank.
    ''' </summary>
    Public Function ContainsValue(Of T)(ByVal keyName As String) As Boolean
        Dim d As Dictionary(Of String, Object) = GetDictionary(GetType(T))
        Return d.ContainsKey(keyName)
    End Function
    Public Sub Clear()
        For Each l As Dictionary(Of String, Object) In _DataDictionaries.Values
            l.Clear()
        Next
        ' The per-type dictionaries are then rebuilt on demand by GetDictionary.
        _DataDictionaries.Clear()
    End Sub
    ''' <summary>
    ''' Unlike the untyped Clear, this keeps the emptied dictionary registered and does nothing for
    ''' an unused type.
    ''' </summary>
    Public Sub Clear(Of T)()

        If _DataDictionaries.ContainsKey(GetType(T)) Then
            _DataDictionaries(GetType(T)).Clear()
        End If
    End Sub
    Public Function EntryCount() As Integer
        Dim count As Integer = 0
        For Each l As Dictionary(Of String, Object) In _DataDictionaries.Values
            ' A key stored under two types counts twice.
            count += l.Count
        Next
        Return count
    End Function
    Public Function EntryCount(Of T)() As Integer
        ' ContainsKey is used rather than GetDictionary, so counting does not register a new type.
        If _DataDictionaries.ContainsKey(GetType(T)) Then
            Return _DataDictionaries(GetType(T)).Count
        End If
        Return 0
    End Function
    Public Function GetValue(Of T)(ByVal keyName As String) As T
        Dim d As Dictionary(Of String, Object) = GetDictionary(GetType(T))
        ' A missing key returns the default of T (0 for Integer), the same as a stored 0; only the
        ' exact T matches, so a value stored with Integer is not found with Long.
        If d.ContainsKey(keyName) Then Return DirectCast(d(keyName), T)
        Return Nothing
    End Function
    Public Sub Save(ByVal toFile As String)
        Dim bf As New BinaryFormatter
        ' File.Create overwrites any existing file.
        Using fs As FileStream = File.Create(toFile)
            bf.Serialize(fs, Me)
        End Using
    End Sub
    Public Sub SetValue(Of T)(ByVal keyName As String, ByVal value As T)
        ' Values are filed under the type argument T, not the runtime type of value.
        Dim d As Dictionary(Of String, Object) = GetDictionary(GetType(T))
        If d.ContainsKey(keyName) Then
            d(keyName) = value
        Else
            d.Add(keyName, value)
        End If
    End Sub
    Protected Function GetDictionary(ByVal ofType As Type) As Dictionary(Of String, Object)
        If _DataDictionaries.ContainsKey(ofType) Then Return _DataDictionaries(ofType)
        Dim d As New Dictionary(Of String, Object)
        _DataDictionaries.Add(ofType, d)
        Return d
    End Function

    ''' <summary>
    ''' Lets Load build only the types that Save writes for a bank of plain values (numbers,
    ''' Boolean, Char, String, Decimal, DateTime, TimeSpan and their arrays), so a changed file
    ''' cannot make the formatter create objects of any other type.
    ''' </summary>
    Private Class SavedTypesBinder
        Inherits SerializationBinder
        Private Shared _Allowed As Type() = {GetType(DataBank),
            GetType(Dictionary(Of Type, Dictionary(Of String, Object))),
            GetType(KeyValuePair(Of Type, Dictionary(Of String, Object))),
            GetType(Dictionary(Of String, Object)), GetType(KeyValuePair(Of String, Object)),
            EqualityComparer(Of Type).Default.GetType(), EqualityComparer(Of String).Default.GetType(),
            GetType(Type).Assembly.GetType("System.UnitySerializationHolder")}

        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            For Each t As Type In _Allowed
                ' The assembly name is ignored; the first entry whose full name matches wins.
                If t.FullName = typeName Then Return t
            Next
            Throw New SerializationException("DataBank.Load does not build the type " & typeName)
        End Function
    End Class
End Class
