Imports System.IO
Imports System.Xml.Serialization

Namespace Global.clsXmlSettings

    ''' <summary>
    ''' The program's settings, kept in RemoteWriter.xml in the data folder
    ''' (CommonApplicationData\DalveRo\RemoteWriter).
    ''' </summary>
    Public Class clsAppSettings
        ''' <summary>
        ''' Every public field is written by XmlSerializer and copied back by Load through
        ''' reflection, so a new public field is saved and loaded with no further code; these
        ''' initializers are the values kept when no file exists.
        ''' </summary>
        Public KeyDev1_IP As String = "127.0.0.1"
        Public KeyDev1_GatewayTcpPort As Integer = 502
        Public KeyDev1_DeviceBusAddress As String = "1"
        Public KeyDev1_SerialPort_COM As String = String.Empty
        Public KeyDev1_SerialPort_Baud As String = "9600"
        Public KeyDev1_SerialPort_Parity_Index As Integer = 0
        Public KeyDev1_SerialPort_NBit As String = "8"
        Public KeyDev1_SerialPort_StopBit_Index As Integer = 1
        Public KeyDev1_SerialPort_HandShake_index As Integer = 0
        Public KeyDev1_SerialPort_IsUSB As Integer = 0
        Public KeyInterface As Short = 2
        Public Key_DiagnosticExtended As Short = 0
        Public Key_FileToRead As String = String.Empty
        Public Key_Dir_WebPage As String = String.Empty
        Public Key_bln_LiteVersion As Boolean = False
        Public KeyWeb_HttpFilePath As String = String.Empty
        Public KeyWeb_ServerWeb As String = String.Empty
        Public Key_WebUpdates_Automatic As Boolean = False
        Public KeyIdLanguage As Short = 2
        Public Key_ConfData_UpdateSite As String = "localhost"

        ''' <summary>
        ''' The path is rebuilt on each access from the common application data folder, the DalveRo
        ''' folder and Application.ProductName, so Load and Save always agree on it.
        ''' </summary>
        Public Shared ReadOnly Property FileName As String
            Get
                Dim strPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                Return Path.Combine(strPath, "DalveRo", Application.ProductName, "RemoteWriter.xml")
            End Get
        End Property

        ''' <summary>
        ''' Reads the file; a missing file keeps the current values.
        ''' </summary>
        Public Sub Load()
            If Not File.Exists(FileName) Then
                Exit Sub
            End If
            ' Deserializing into a separate object and then copying its fields keeps this
            ' instance, so anyone holding Glob sees the loaded values; if Deserialize throws, no
            ' field has changed yet.
            Dim objRead As clsAppSettings
            Using sr As New StreamReader(FileName)
                objRead = CType(New XmlSerializer(GetType(clsAppSettings)).Deserialize(sr), clsAppSettings)
            End Using
            For Each fi As Reflection.FieldInfo In GetType(clsAppSettings).GetFields()
                fi.SetValue(Me, fi.GetValue(objRead))
            Next
        End Sub

        Public Sub Save()
            ' CreateDirectory also creates missing parent folders and does nothing if they exist;
            ' StreamWriter then overwrites any earlier file.
            Directory.CreateDirectory(Path.GetDirectoryName(FileName))
            Using sw As New StreamWriter(FileName)
                Call New XmlSerializer(GetType(clsAppSettings)).Serialize(sw, Me)
            End Using
        End Sub
    End Class

End Namespace

Public Module MyAppSettings
    ''' <summary>
    ''' Starts with the default values, which reflect the file only after Load is called.
    ''' </summary>
    Public Glob As New clsXmlSettings.clsAppSettings
End Module
