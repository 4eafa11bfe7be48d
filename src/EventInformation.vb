Public Class EventInformation

    ' Declare class-level variables to hold property values.
    Private m_strPath As String
    Private m_strFile As String
    Private m_strFile2 As String
    Private m_strAction As String
    Private m_dtTimeStamp As Date

    Public Sub New(ByVal p_strPath As String, ByVal p_strFile As String, ByVal p_strFile2 As String, ByVal p_strAction As String, ByVal p_dtTimeStamp As Date)

        m_strPath = p_strPath
        m_strFile = p_strFile
        m_strFile2 = p_strFile2
        m_strAction = p_strAction
        m_dtTimeStamp = p_dtTimeStamp

    End Sub

    ' Property for the Path of the object
    Public ReadOnly Property Path() As String
          Get
            Return m_strPath
          End Get

    End Property

    ' Property for the File of the object
    Public ReadOnly Property File() As String
        Get
            Return m_strFile
          End Get

    End Property

    ' Property for the File2 (new file name if renamed) in the object
    Public ReadOnly Property File2() As String
        Get
            Return m_strFile2
          End Get

    End Property

    ' Property for Action of the object
    Public ReadOnly Property Action() As String
        Get
            Return m_strAction
        End Get


    End Property

    ' Property for the Time stamp of the object
    Public ReadOnly Property TimeStamp() As Date
        Get
            Return m_dtTimeStamp
        End Get


    End Property


End Class
