''' <summary>
''' Holds four independent capability flags (audio, video, artwork and web page) together with an
''' untyped player object, so they travel as one value. The full constructor routes each flag
''' through its public property. The player reference can be replaced later with setWMP and read
''' back with getWMP, and nothing checks the flags against each other or against the player.
''' </summary>
Public Class MediaOptions
    Private _canPlayAudio As Boolean
    Private _canPlayVideo As Boolean
    Private _canShowArtWork As Boolean 'for audio(artist)/video(movie) playback
    Private _canShowWebPage As Boolean
    ''' <summary>
    ''' Declared without a type, so it is an Object; it stays Nothing after the parameterless
    ''' constructor until setWMP is called.
    ''' </summary>
    Private _wmp = Nothing

    Sub New()
        ' Empty
    End Sub

    ''' <summary>
    ''' Only the reference is stored and the parameter is never reassigned, so ByRef leaves the
    ''' caller's variable as it was.
    ''' </summary>
    Sub New(ByRef wmp As Object, ByVal canAudio As Boolean, ByVal canVideo As Boolean, ByVal canArtwork As Boolean, ByVal canWebPage As Boolean)
        _wmp = wmp
        Me.canPlayAudio = canAudio
        Me.canPlayVideo = canVideo
        Me.canShowArtWork = canArtwork
        Me.canShowWebPage = canWebPage
    End Sub

    Public Property canPlayAudio() As Boolean
        Get
            Return _canPlayAudio
        End Get
        Set(ByVal value As Boolean)
            _canPlayAudio = value
        End Set
    End Property

    Public Property canPlayVideo() As Boolean
        Get
            Return _canPlayVideo
        End Get
        Set(ByVal value As Boolean)
            _canPlayVideo = value
        End Set
    End Property

    Public Property canShowArtWork() As Boolean
        Get
            Return _canShowArtWork
        End Get
        Set(ByVal value As Boolean)
            _canShowArtWork = value
        End Set
    End Property

    Public Property canShowWebPage() As Boolean
        Get
            Return _canShowWebPage
        End Get
        Set(ByVal value As Boolean)
            _canShowWebPage = value
        End Set
    End Property

    Public Sub setWMP(ByRef aWMP As Object)
        _wmp = aWMP
    End Sub

    Public Function getWMP() As Object
        Return _wmp
    End Function


End Class
