Namespace Entity
    Partial Public MustInherit Class DynamicEntityBase : Inherits EntityBase

        ''' <summary>
        ''' Every new instance starts with the eight z_String properties set to "abc". The integer,
        ''' double, date, color and picture z_ properties keep their type defaults: 0, 0.0,
        ''' Date.MinValue, an empty Color and Nothing.
        ''' </summary>
        Protected Sub New()
            z_StringTest1 = "abc"
            z_StringTest2 = "abc"
            z_StringTest3 = "abc"
            z_StringTest4 = "abc"
            z_StringTest5 = "abc"
            z_StringTest6 = "abc"
            z_StringTest7 = "abc"
            z_StringTest8 = "abc"
        End Sub

        ''' <summary>
        ''' Supplies the tag collection on first read of Tags. Because Tags caches the result in
        ''' _tags, the lazy value is read at most once per entity. When this is left as Nothing,
        ''' Tags falls back to a new empty collection instead.
        ''' </summary>
        Friend Property TagsProvider As Lazy(Of IEntityCollection(Of Tag.Tag))

        ''' <summary>
        ''' Declared WithEvents, so assigning a collection here wires its MarkedDirty event to the
        ''' MarkDirty overload below; any change inside the tags then marks the owning entity dirty.
        ''' </summary>
        Private WithEvents _tags As IEntityCollection(Of Tag.Tag)
        Public ReadOnly Property Tags() As IEntityCollection(Of Tag.Tag)
            Get
                ' The disposed check comes before the lazy creation, so a disposed entity never
                ' rebuilds its tag collection and any read after Dispose throws.
                If Disposed Then Throw New ObjectDisposedException("Entity")
                If _tags Is Nothing Then
                    If TagsProvider Is Nothing Then
                        _tags = New EntityCollection(Of Tag.Tag)
                    Else
                        _tags = TagsProvider.Value
                    End If
                End If
                Return _tags
            End Get
        End Property

        ''' <summary>
        ''' Lets callers test whether tags were loaded without reading Tags, which would build the
        ''' collection or evaluate TagsProvider. After Dispose this is False again because _tags is
        ''' cleared.
        ''' </summary>
        Public ReadOnly Property TagsIsInitialized() As Boolean
            Get
                Return Not _tags Is Nothing
            End Get
        End Property

        ''' <summary>
        ''' The z_ properties are plain pass-throughs: unlike the export settings classes, their
        ''' setters neither call MarkDirty nor raise PropertyChanged, so changing them leaves the
        ''' entity's dirty state untouched.
        ''' </summary>
        Public Property z_StringTest1() As String
            Get
                Return _z_StringTest1
            End Get
            Set
                _z_StringTest1 = Value
            End Set
        End Property

        Public Property z_StringTest2() As String
            Get
                Return _z_StringTest2
            End Get
            Set
                _z_StringTest2 = Value
            End Set
        End Property

        Public Property z_StringTest3() As String
            Get
                Return _z_StringTest3
            End Get
            Set
                _z_StringTest3 = Value
            End Set
        End Property

        Public Property z_StringTest4() As String
            Get
                Return _z_StringTest4
            End Get
            Set
                _z_StringTest4 = Value
            End Set
        End Property

        Public Property z_StringTest5() As String
            Get
                Return _z_StringTest5
            End Get
            Set
                _z_StringTest5 = Value
            End Set
        End Property

        Public Property z_StringTest6() As String
            Get
                Return _z_StringTest6
            End Get
            Set
                _z_StringTest6 = Value
            End Set
        End Property

        Public Property z_StringTest7() As String
            Get
                Return _z_StringTest7
            End Get
            Set
                _z_StringTest7 = Value
            End Set
        End Property

        Public Property z_StringTest8() As String
            Get
                Return _z_StringTest8
            End Get
            Set
                _z_StringTest8 = Value
            End Set
        End Property

        Public Property z_IntegerTest1() As Integer
            Get
                Return _z_IntegerTest1
            End Get
            Set
                _z_IntegerTest1 = Value
            End Set
        End Property

        Public Property z_IntegerTest2() As Integer
            Get
                Return _z_IntegerTest2
            End Get
            Set
                _z_IntegerTest2 = Value
            End Set
        End Property

        Public Property z_IntegerTest3() As Integer
            Get
                Return _z_IntegerTest3
            End Get
            Set
                _z_IntegerTest3 = Value
            End Set
        End Property

        Public Property z_IntegerTest4() As Integer
            Get
                Return _z_IntegerTest4
            End Get
            Set
                _z_IntegerTest4 = Value
            End Set
        End Property

        Public Property z_DoubleTest1() As Double
            Get
                Return _z_DoubleTest1
            End Get
            Set
                _z_DoubleTest1 = Value
            End Set
        End Property

        Public Property z_DoubleTest2() As Double
            Get
                Return _z_DoubleTest2
            End Get
            Set
                _z_DoubleTest2 = Value
            End Set
        End Property

        Public Property z_DoubleTest3() As Double
            Get
                Return _z_DoubleTest3
            End Get
            Set
                _z_DoubleTest3 = Value
            End Set
        End Property

        Public Property z_DoubleTest4() As Double
            Get
                Return _z_DoubleTest4
            End Get
            Set
                _z_DoubleTest4 = Value
            End Set
        End Property

        Public Property z_DateTest1() As Date
            Get
                Return _z_DateTest1
            End Get
            Set
                _z_DateTest1 = Value
            End Set
        End Property

        Public Property z_DateTest2() As Date
            Get
                Return _z_DateTest2
            End Get
            Set
                _z_DateTest2 = Value
            End Set
        End Property

        Public Property z_DateTest3() As Date
            Get
                Return _z_DateTest3
            End Get
            Set
                _z_DateTest3 = Value
            End Set
        End Property

        Public Property z_DateTest4() As Date
            Get
                Return _z_DateTest4
            End Get
            Set
                _z_DateTest4 = Value
            End Set
        End Property

        Public Property z_ColorTest1() As Color
            Get
                Return _z_ColorTest1
            End Get
            Set
                _z_ColorTest1 = Value
            End Set
        End Property

        Public Property z_ColorTest2() As Color
            Get
                Return _z_ColorTest2
            End Get
            Set
                _z_ColorTest2 = Value
            End Set
        End Property

        Public Property z_ColorTest3() As Color
            Get
                Return _z_ColorTest3
            End Get
            Set
                _z_ColorTest3 = Value
            End Set
        End Property

        Public Property z_ColorTest4() As Color
            Get
                Return _z_ColorTest4
            End Get
            Set
                _z_ColorTest4 = Value
            End Set
        End Property

        Public Property z_PictureTest1() As Bitmap
            Get
                Return _z_PictureTest1
            End Get
            Set
                _z_PictureTest1 = Value
            End Set
        End Property

        Public Property z_PictureTest2() As Bitmap
            Get
                Return _z_PictureTest2
            End Get
            Set
                _z_PictureTest2 = Value
            End Set
        End Property

        Public Property z_PictureTest3() As Bitmap
            Get
                Return _z_PictureTest3
            End Get
            Set
                _z_PictureTest3 = Value
            End Set
        End Property

        Public Property z_PictureTest4() As Bitmap
            Get
                Return _z_PictureTest4
            End Get
            Set
                _z_PictureTest4 = Value
            End Set
        End Property


        Public Overrides Sub MarkDirty()
            MyBase.MarkDirty()
        End Sub

        ''' <summary>
        ''' The (sender, e) signature matches the collection's MarkedDirty event so it can serve as
        ''' the Handles target. It goes through EntityBase.MarkDirty, which throws
        ''' ObjectDisposedException on a disposed entity.
        ''' </summary>
        Public Overloads Sub MarkDirty(ByVal sender As Object, ByVal e As EventArgs) Handles _tags.MarkedDirty
            'Transforms sub to the event handler type of e.g. the IEntityCollection
            MyBase.MarkDirty()
        End Sub

        Public Overrides Sub MarkClean()
            ' Reading Tags here builds the collection if it was never loaded, which may evaluate
            ' TagsProvider. After Dispose it throws ObjectDisposedException, so MarkClean cannot
            ' run on a disposed entity.
            Tags.MarkClean()

            MyBase.MarkClean()
        End Sub

        ''' <summary>
        ''' Null-tolerant helper: a Nothing argument is ignored, and anything else has Dispose
        ''' called on it once per call.
        ''' </summary>
        Public Sub DisposeProperty(ByVal prop As IDisposable)
            If prop IsNot Nothing Then
                prop.Dispose()
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Managed cleanup runs only on the first call; repeated calls skip straight to setting
            ' the flag.
            If Not Me.disposedValue Then
                'Free unmanaged resources when explicitly called
                If disposing Then
                    'set state to not dirty
                    Me.MarkNew()

                    'Dispose managed resources:
                    Me.DisposeProperties()

                    TagsProvider = Nothing

                    ' Detaching the handler before disposing the collection keeps the disposed tag
                    ' collection from calling back into this entity.
                    If Not _tags Is Nothing Then
                        RemoveHandler _tags.MarkedDirty, AddressOf MarkDirty
                        _tags.Dispose()
                    End If
                    _tags = Nothing
                End If
            End If
            ' Set even when disposing is False, so Disposed reports True after any call.
            Me.disposedValue = True
        End Sub

    End Class
End Namespace
