' Plain data classes describe share and file records, and each property simply stores and returns
' its private backing field with no validation or conversion. JSONGetPOSTURL nests a Meta and an
' Upload object, so one instance carries a file record together with its upload addresses.
' FileToUpload stands alone and is not referenced by the other types here. No constructors are
' declared, so on a new instance every String, List and object property is Nothing and each
' Integer is zero.
Imports System.Web.Script.Serialization

''' <summary>
''' Share-level record with creation, state, userid, type and getturl values; it has no link to the
''' file-level types further down.
''' </summary>
Public Class JSONCreateShare
    Public Property created() As Integer
        Get
            Return m_created
        End Get
        Set(ByVal value As Integer)
            m_created = value
        End Set
    End Property
    Private m_created As Integer
    Public Property readystate() As String
        Get
            Return m_readystate
        End Get
        Set(ByVal value As String)
            m_readystate = value
        End Set
    End Property
    Private m_readystate As String
    Public Property sharename() As String
        Get
            Return m_sharename
        End Get
        Set(ByVal value As String)
            m_sharename = value
        End Set
    End Property
    Private m_sharename As String
    Public Property userid() As String
        Get
            Return m_userid
        End Get
        Set(ByVal value As String)
            m_userid = value
        End Set
    End Property
    Private m_userid As String
    Public Property type() As String
        Get
            Return m_type
        End Get
        Set(ByVal value As String)
            m_type = value
        End Set
    End Property
    Private m_type As String
    Public Property getturl() As String
        Get
            Return m_getturl
        End Get
        Set(ByVal value As String)
            m_getturl = value
        End Set
    End Property
    Private m_getturl As String
    ''' <summary>
    ''' Elements are typed as Object, so the list fixes no shape for an entry, and callers must
    ''' inspect or cast each item. The list is Nothing until one is assigned, so adding the first
    ''' item needs a New List(Of Object) first.
    ''' </summary>
    Public Property files() As List(Of Object)
        Get
            Return m_files
        End Get
        Set(ByVal value As List(Of Object))
            m_files = value
        End Set
    End Property
    Private m_files As List(Of Object)
End Class
''' <summary>
''' Pairs a filename with a session string; both start as Nothing, and nothing here checks either
''' value or ties the two together.
''' </summary>
Public Class FileToUpload
    Public Property filename() As String
        Get
            Return m_filename
        End Get
        Set(ByVal value As String)
            m_filename = value
        End Set
    End Property
    Private m_filename As String
    Public Property session() As String
        Get
            Return m_session
        End Get
        Set(ByVal value As String)
            m_session = value
        End Set
    End Property
    Private m_session As String
End Class
''' <summary>
''' Declares no properties, so an instance carries no data of its own.
''' </summary>
Public Class Meta
End Class
''' <summary>
''' Holds two independent address strings; nothing here requires either one to be set, so code
''' reading posturl or puturl must handle Nothing.
''' </summary>
Public Class Upload
    Public Property posturl() As String
        Get
            Return m_posturl
        End Get
        Set(ByVal value As String)
            m_posturl = value
        End Set
    End Property
    Private m_posturl As String
    Public Property puturl() As String
        Get
            Return m_puturl
        End Get
        Set(ByVal value As String)
            m_puturl = value
        End Set
    End Property
    Private m_puturl As String
End Class
''' <summary>
''' File-level record that repeats sharename, userid, readystate, type and getturl from
''' JSONCreateShare. The two classes share no base type, so a property added to one does not appear
''' in the other.
''' </summary>
Public Class JSONGetPOSTURL
    Public Property created() As Integer
        Get
            Return m_created
        End Get
        Set(ByVal value As Integer)
            m_created = value
        End Set
    End Property
    Private m_created As Integer
    Public Property userid() As String
        Get
            Return m_userid
        End Get
        Set(ByVal value As String)
            m_userid = value
        End Set
    End Property
    Private m_userid As String
    Public Property sharename() As String
        Get
            Return m_sharename
        End Get
        Set(ByVal value As String)
            m_sharename = value
        End Set
    End Property
    Private m_sharename As String
    Public Property fileid() As String
        Get
            Return m_fileid
        End Get
        Set(ByVal value As String)
            m_fileid = value
        End Set
    End Property
    Private m_fileid As String
    Public Property filename() As String
        Get
            Return m_filename
        End Get
        Set(ByVal value As String)
            m_filename = value
        End Set
    End Property
    Private m_filename As String
    Public Property downloads() As Integer
        Get
            Return m_downloads
        End Get
        Set(ByVal value As Integer)
            m_downloads = value
        End Set
    End Property
    Private m_downloads As Integer
    Public Property readystate() As String
        Get
            Return m_readystate
        End Get
        Set(ByVal value As String)
            m_readystate = value
        End Set
    End Property
    Private m_readystate As String
    Public Property meta() As Meta
        Get
            Return m_meta
        End Get
        Set(ByVal value As Meta)
            m_meta = value
        End Set
    End Property
    Private m_meta As Meta
    Public Property type() As String
        Get
            Return m_type
        End Get
        Set(ByVal value As String)
            m_type = value
        End Set
    End Property
    Private m_type As String
    Public Property getturl() As String
        Get
            Return m_getturl
        End Get
        Set(ByVal value As String)
            m_getturl = value
        End Set
    End Property
    Private m_getturl As String
    ''' <summary>
    ''' Like files in JSONCreateShare, this is an untyped List(Of Object) whose elements follow no
    ''' enforced shape.
    ''' </summary>
    Public Property blobs() As List(Of Object)
        Get
            Return m_blobs
        End Get
        Set(ByVal value As List(Of Object))
            m_blobs = value
        End Set
    End Property
    Private m_blobs As List(Of Object)
    ''' <summary>
    ''' On a fresh instance this is Nothing, so reading upload.posturl throws a
    ''' NullReferenceException unless an Upload was assigned first.
    ''' </summary>
    Public Property upload() As Upload
        Get
            Return m_upload
        End Get
        Set(ByVal value As Upload)
            m_upload = value
        End Set
    End Property
    Private m_upload As Upload
End Class
