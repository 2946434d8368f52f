' Holds BaseStep objects keyed by string in a wrapped Hashtable, with typed members such as Add,
' Item, Remove and Contains, while the untyped IDictionary members cast their arguments and
' forward to those typed ones. The nested enumerator wraps the Hashtable's own enumerator and
' exposes typed Key and Value. Clone and Synchronized each build a new instance and then replace
' its innerHash with a shallow copy or a synchronized wrapper of this one. Entry order always
' follows the Hashtable, not insertion order.
Namespace WizardFramework
    Public Class WizardStepDictionary
        Implements IDictionary
        Implements ICloneable

#Region "Constructors"

        ''' <summary>
        ''' Creates a new WizardStepDictionary
        ''' </summary>
        Public Sub New()
            innerHash = New Hashtable
        End Sub

        ''' <summary>
        ''' Creates a new WizardStepDictionary
        ''' </summary>
        ''' <param name="original">the original WizardStepDictionary</param>
        Public Sub New(ByVal original As WizardStepDictionary)
            ' The new Hashtable copies the entries, so later adds or removes on either dictionary
            ' do not affect the other, though both refer to the same BaseStep objects; a Nothing
            ' original throws NullReferenceException.
            innerHash = New Hashtable(original.innerHash)
        End Sub

        ''' <summary>
        ''' Creates a new WizardStepDictionary
        ''' </summary>
        ''' <param name="dictionary">the dictionary to be copied</param>
        Public Sub New(ByVal dictionary As IDictionary)
            ' Values are not type-checked here, so a non-BaseStep value only fails later, when
            ' Item reads it with DirectCast.
            innerHash = New Hashtable(dictionary)
        End Sub

        ''' <summary>
        ''' Creates a new WizardStepDictionary
        ''' </summary>
        ''' <param name="capacity">Initial capacity of hashtable</param>
        Public Sub New(ByVal capacity As Integer)
            ' A negative capacity makes Hashtable throw ArgumentOutOfRangeException.
            innerHash = New Hashtable(capacity)
        End Sub

#End Region
        ''' <summary>
        ''' Every member delegates to this table; Clone and Synchronized overwrite it directly on
        ''' the new instance.
        ''' </summary>
        Protected innerHash As Hashtable

        Public Function GetEnumerator() As WizardStepDictionaryEnumerator
            Return New WizardStepDictionaryEnumerator(Me)
        End Function

        ''' <summary>
        ''' Both untyped enumerator requests return the same typed enumerator, so each way of
        ''' enumerating walks the entries in the same way.
        ''' </summary>
        Private Function IEnumerable_GetEnumerator() As IEnumerator _
           Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Private Function IDictionary_GetEnumerator() As IDictionaryEnumerator _
           Implements IDictionary.GetEnumerator
            Return GetEnumerator()
        End Function


        Default Public Property Item(ByVal key As String) As BaseStep
            Get
                ' A missing key yields Nothing rather than an exception, while a Nothing key makes
                ' Hashtable throw ArgumentNullException.
                Return DirectCast(innerHash(key), BaseStep)
            End Get
            Set(ByVal Value As BaseStep)
                ' Unlike Add, the setter adds a new key or silently overwrites an existing one.
                innerHash(key) = Value
            End Set
        End Property

        Private Property IDictionary_Item(ByVal key As Object) As Object Implements IDictionary.Item
            Get
                Return Me.Item(DirectCast(key, String))
            End Get
            Set(ByVal Value As Object)
                ' DirectCast throws InvalidCastException when the key is not a String or the value
                ' not a BaseStep; Nothing passes through.
                Me.Item(DirectCast(key, String)) = DirectCast(Value, BaseStep)
            End Set
        End Property


        Public ReadOnly Property Values() As ICollection Implements IDictionary.Values
            Get
                Return innerHash.Values
            End Get
        End Property

        Public ReadOnly Property Keys() As ICollection Implements IDictionary.Keys
            Get
                Return innerHash.Keys
            End Get
        End Property

        ''' <summary>
        ''' Copies entries from the given position onward, in Hashtable order, into wsc using Add;
        ''' with 5 entries and index 2 the first two are skipped and three are added. If index is at
        ''' least Count, nothing is copied.
        ''' </summary>
        Public Overloads Sub CopyTo(ByVal wsc As WizardStepDictionary, ByVal index As Integer)
            ' Keys and Values of one Hashtable enumerate in matching order, so advancing both in
            ' step keeps each key paired with its value.
            Dim IEnum As IEnumerator = Keys.GetEnumerator()
            Dim IEnumV As IEnumerator = Values.GetEnumerator()
            Dim Count As Integer = Me.Count
            ' Moves both enumerators past the entries being skipped.
            For i As Integer = 0 To index - 1
                IEnum.MoveNext()
                IEnumV.MoveNext()
            Next
            For i As Integer = index To Count - 1
                IEnum.MoveNext()
                IEnumV.MoveNext()
                ' Add throws ArgumentException if wsc already has the key, and TryCast gives
                ' Nothing for a value that is not a BaseStep.
                wsc.Add(TryCast(IEnum.Current, String), TryCast(IEnumV.Current, BaseStep))
            Next
        End Sub

        Public ReadOnly Property Count() As Integer _
           Implements ICollection.Count
            Get
                Return innerHash.Count
            End Get
        End Property

#Region " ICloneable implementation "

        Public Function Clone() As WizardStepDictionary
            Dim clonedWizardStepDictionary As New WizardStepDictionary
            ' Hashtable.Clone is shallow: the copy has its own table but shares the BaseStep
            ' objects, and the empty table made by New is discarded.
            clonedWizardStepDictionary.innerHash = CType(innerHash.Clone, Hashtable)
            Return clonedWizardStepDictionary
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.Clone
        End Function

#End Region

        Public Function ContainsKey(ByVal key As String) As Boolean
            Return innerHash.ContainsKey(key)
        End Function

        Public Function ContainsValue(ByVal value As BaseStep) As Boolean
            ' Hashtable checks values with Equals by scanning every entry, unlike the hashed key
            ' lookups.
            Return innerHash.ContainsValue(value)
        End Function

        Public Function Synchronized() As WizardStepDictionary
            Dim syncedWizardStepDictionary As New WizardStepDictionary
            ' The wrapper sits over this same table, so both instances see the same entries, but
            ' only calls made through the returned instance are synchronized.
            syncedWizardStepDictionary.innerHash = Hashtable.Synchronized(Me.innerHash)
            Return syncedWizardStepDictionary
        End Function

        Public Class WizardStepDictionaryEnumerator : Implements _
           IDictionaryEnumerator, IEnumerator
            Friend Sub New(ByVal enumerable As WizardStepDictionary)
                ' The enumerator captures the table's enumerator when it is created, so changing
                ' the dictionary afterwards makes the next MoveNext throw
                ' InvalidOperationException.
                innerEnumerator = enumerable.innerHash.GetEnumerator()
            End Sub

            Private innerEnumerator As IDictionaryEnumerator

            Public ReadOnly Property Key() As String
                Get
                    ' Reading Key before the first MoveNext or after the last entry throws
                    ' InvalidOperationException from the inner enumerator.
                    Return DirectCast(innerEnumerator.Key, String)
                End Get
            End Property

            Private ReadOnly Property IDictionaryEnumerator_Key() As Object Implements IDictionaryEnumerator.Key
                Get
                    Return Me.Key
                End Get
            End Property

            Public ReadOnly Property Value() As BaseStep
                Get
                    ' A stored value that is not a BaseStep makes CType throw
                    ' InvalidCastException.
                    Return CType(innerEnumerator.Value, BaseStep)
                End Get
            End Property

            Private ReadOnly Property IDictionaryEnumerator_Value() As Object Implements IDictionaryEnumerator.Value
                Get
                    Return Me.Value
                End Get
            End Property

            Public ReadOnly Property Entry() As DictionaryEntry _
               Implements IDictionaryEnumerator.Entry
                Get
                    Return innerEnumerator.Entry()
                End Get
            End Property

            Public Sub Reset() Implements IEnumerator.Reset
                innerEnumerator.Reset()
            End Sub

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                Return innerEnumerator.MoveNext
            End Function

            Private ReadOnly Property IEnumerator_Current() As Object _
               Implements IEnumerator.Current
                Get
                    ' The Hashtable enumerator returns a boxed DictionaryEntry here, so untyped
                    ' enumeration yields key-value pairs, not steps.
                    Return innerEnumerator.Current
                End Get
            End Property

            Public ReadOnly Property Current() As DictionaryEntry
                Get
                    Return Me.Entry
                End Get
            End Property

        End Class


        ''' <summary>
        ''' Unlike the typed overload, this writes every entry as a DictionaryEntry into the array
        ''' from index on, and the array needs room for Count elements after index or Hashtable
        ''' throws.
        ''' </summary>
        Public Overloads Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements _
        System.Collections.ICollection.CopyTo
            innerHash.CopyTo(array, index)
        End Sub
        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return innerHash.IsSynchronized
            End Get
        End Property
        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return innerHash.SyncRoot
            End Get
        End Property
        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IDictionary.IsFixedSize
            Get
                Return innerHash.IsFixedSize
            End Get
        End Property
        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IDictionary.IsReadOnly
            Get
                Return innerHash.IsReadOnly
            End Get
        End Property
        Public Sub Add(ByVal key As String, ByVal value As BaseStep)
            ' A duplicate key throws ArgumentException and a Nothing key throws
            ' ArgumentNullException; a Nothing value is allowed.
            innerHash.Add(key, value)
        End Sub

        Private Sub IDictionary_Add(ByVal key As Object, ByVal value As Object) Implements System.Collections.IDictionary.Add
            Me.Add(DirectCast(key, String), DirectCast(value, BaseStep))
        End Sub

        Public Sub Clear() Implements System.Collections.IDictionary.Clear
            innerHash.Clear()
        End Sub
        ''' <summary>
        ''' Hashtable.Contains checks keys, so this gives the same result as ContainsKey.
        ''' </summary>
        Public Function Contains(ByVal key As String) As Boolean
            Return innerHash.Contains(key)
        End Function

        Private Function IDictionary_Contains(ByVal key As Object) As Boolean Implements System.Collections.IDictionary.Contains
            Return Me.Contains(DirectCast(key, String))
        End Function

        Public Sub Remove(ByVal key As String)
            ' Removing a key that is not present does nothing and raises no error.
            innerHash.Remove(key)
        End Sub

        Private Sub IDictionary_Remove(ByVal key As Object) Implements System.Collections.IDictionary.Remove
            Me.Remove(DirectCast(key, String))
        End Sub

    End Class
End Namespace
