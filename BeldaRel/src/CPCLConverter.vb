Imports System.Runtime.InteropServices

''' <summary>
''' Wraps the native PCL-to-TIFF converter. Each ConvertFiles call creates and destroys its own
''' conversion object, so settings live only in this class's fields between calls.
''' </summary>
Public Class CPCLConverter
#Region "OAKDLL"
    ''' <summary>
    ''' Initializes conversion
    ''' </summary>
    ''' <returns>Id of conversion object for other OAK functions. If an error occurs, function returns 0. </returns>
    Private Declare Function oakBegin Lib "pcltotiff.dll" Alias "_oakBegin@0" () As Integer
    ''' <summary>
    ''' Frees an object from memory.
    ''' </summary>
    ''' <param name="id">Convertion instance number</param>
    Private Declare Sub oakEnd Lib "pcltotiff.dll" Alias "_oakEnd@4" (ByVal id As Integer)
    ''' <summary>
    ''' Converts pcl-files to tiff.
    ''' </summary>
    ''' <param name="id">Convertion instance number</param>
    ''' <returns>Return codes. If all is ok function returns 0. If id is wrong function returns -3. If an error occurs, function returns -4. If namefile is not set function returns -2.</returns>
    Private Declare Function oakExport Lib "pcltotiff.dll" Alias "_oakExport@4" (ByVal id As Integer) As Integer

    ''' <summary>
    ''' Api Constants
    ''' </summary>
    Private Enum OAK_Options
        ''' <summary>
        ''' Option codes for the code argument of oakSetOption. The values are fixed by the native
        ''' library and must not be renumbered.
        ''' </summary>
        OAK_Set_Output = 2101
        OAK_Set_Input = 2102
        OAK_Set_DPI = 2103
        OAK_Set_ColorDepth = 2104
        OAK_Set_Compression = 2108
        OAK_Set_Quality = 2109
    End Enum

    ''' <summary>
    ''' Sets options on OAK object.
    ''' </summary>
    ''' <param name="id">Convertion instance number</param>
    ''' <param name="code">Option code.</param>
    ''' <param name="nPara1">Parameter code 1</param>
    ''' <param name="nPara2">Parameter code 2</param>
    ''' <param name="sPara1">Parameter value 1</param>
    ''' <param name="sPara2">Parameter value 2</param>
    ''' <returns>Return code. If all is ok function returns 0. If id is wrong function returns -3.</returns>
    Private Declare Function oakSetOption Lib "pcltotiff.dll" Alias "_oakSetOption@24" (ByVal id As Integer, ByVal code As Integer, ByVal nPara1 As Integer, ByVal nPara2 As Integer, ByVal sPara1 As String, ByVal sPara2 As String) As Integer
    ''' <summary>
    ''' Receives options from OAK object
    ''' </summary>
    ''' <param name="id">Convertion instance number</param>
    ''' <param name="code">Option code</param>
    ''' <param name="nPara1">Parameter code 1</param>
    ''' <param name="nPara2">Parameter code 2</param>
    ''' <param name="sPara1">Parameter value 1</param>
    ''' <param name="sPara2">Parameter value 2 </param>
    ''' <returns>Return code. If all is ok function returns 0. If id is wrong function returns -3.</returns>
    Private Declare Function oakGetOption Lib "pcltotiff.dll" Alias "_oakGetOption@24" (ByVal id As Integer, ByVal code As Integer, ByVal nPara1 As Integer, ByVal nPara2 As Integer, ByVal sPara1 As String, ByVal sPara2 As String) As Integer

    ''' <summary>
    ''' Enum of Color Depths
    ''' </summary>
    Enum OAK_ColorDepth
        ''' <summary>
        ''' Passed straight to the native library as the colour depth option, so the values must
        ''' match its codes. oak_color_8_g uses 7 to stay distinct from oak_color_8.
        ''' </summary>
        oak_color_1 = 1
        oak_color_4 = 4
        oak_color_8_g = 7
        oak_color_8 = 8
        oak_color_24 = 24
    End Enum

#End Region

#Region " Enums "
    ''' <summary>
    ''' Passed unchanged as the compression option, so the numbering must match the native library.
    ''' </summary>
    Enum OAK_Compression
        OAK_COMPRESSION_NONE = 1
        OAK_COMPRESSION_RLE = 2
        OAK_COMPRESSION_G3 = 3
        OAK_COMPRESSION_G4 = 4
        OAK_COMPRESSION_LZW = 5
        OAK_COMPRESSION_JPEG = 6
        OAK_COMPRESSION_PACKBITS = 7
    End Enum
#End Region

#Region " Properties "
    ''' <summary>
    ''' With the parameterless constructor, output defaults to 1-bit, G4-compressed images at 300
    ''' DPI.
    ''' </summary>
    Private m_iCompression As OAK_Compression = OAK_Compression.OAK_COMPRESSION_G4
    Property Compression() As OAK_Compression
        Get
            Return m_iCompression
        End Get
        Set(ByVal Value As OAK_Compression)
            m_iCompression = Value
        End Set
    End Property

    Private m_iResolutionX As Integer = 300
    Property ResolutionX() As Integer
        Get
            Return m_iResolutionX
        End Get
        Set(ByVal Value As Integer)
            m_iResolutionX = Value
        End Set
    End Property
    Private m_iResolutionY As Integer = 300
    Property ResolutionY() As Integer
        Get
            Return m_iResolutionY
        End Get
        Set(ByVal Value As Integer)
            m_iResolutionY = Value
        End Set
    End Property
    Private m_iColorDepth As OAK_ColorDepth = OAK_ColorDepth.oak_color_1
    Property ColorDepth() As OAK_ColorDepth
        Get
            Return m_iColorDepth
        End Get
        Set(ByVal Value As OAK_ColorDepth)
            m_iColorDepth = Value
        End Set
    End Property
#End Region

#Region " Constructors "
    Sub New(ByVal Compression As OAK_Compression, ByVal ResolutionX As Integer, ByVal ResolutionY As Integer, ByVal ColorDepth As OAK_ColorDepth)
        m_iCompression = Compression
        m_iResolutionX = ResolutionX
        m_iResolutionY = ResolutionY
        m_iColorDepth = ColorDepth
    End Sub
    ''' <summary>
    ''' Uses the same resolution for both axes.
    ''' </summary>
    Sub New(ByVal Compression As OAK_Compression, ByVal Resolution As Integer, ByVal ColorDepth As OAK_ColorDepth)
        Me.New(Compression, Resolution, Resolution, ColorDepth)
    End Sub
    Sub New()
    End Sub
#End Region

    ''' <summary>
    ''' Returns the oakExport code, which is 0 on success. Returns -5 when no conversion object
    ''' could be created or a managed exception is thrown. GetPclToTiffErrorMessage turns the code
    ''' into text.
    ''' </summary>
    Public Function ConvertFiles(ByVal InFiles() As String, ByVal OutFileName As String) As Integer
        Dim nID As Integer
        Try
            Dim nRes As Integer
            ' oakBegin returns 0 on failure, so only a positive id is used.
            nID = oakBegin() 'init oak-object
            If nID > 0 Then
                ' Return codes of the option calls are not checked, so a rejected option shows up
                ' only in the export result.
                oakSetOption(nID, OAK_Options.OAK_Set_Output, 0, 0, OutFileName, "0")
                oakSetOption(nID, OAK_Options.OAK_Set_DPI, m_iResolutionX, m_iResolutionY, "0", "0")

                oakSetOption(nID, OAK_Options.OAK_Set_Compression, m_iCompression, 0, "0", "0")
                oakSetOption(nID, OAK_Options.OAK_Set_ColorDepth, m_iColorDepth, 0, "0", "0")
                ' Every input is added to the same object, so all files go into the one output
                ' file. An empty array still reaches oakExport.
                For Each inFile As String In InFiles
                    oakSetOption(nID, OAK_Options.OAK_Set_Input, 0, 0, inFile, "0")
                Next
                nRes = oakExport(nID) 'create tracing-file with trace
                oakEnd(nID) 'destroy OAK-object nID
                Return nRes
            Else
                Return -5
            End If
        Catch ex As Exception
            ' The conversion object is freed here too when it was created.
            If nID > 0 Then
                oakEnd(nID)
            End If
            Return -5
        End Try

    End Function
    ''' <summary>
    ''' Single-file shortcut with the same return codes as ConvertFiles.
    ''' </summary>
    Public Function ConvertFile(ByVal InFileName As String, ByVal OutFileName As String) As Integer
        Try
            Return ConvertFiles({InFileName}, OutFileName)
        Catch ex As Exception
            Return -5
        End Try
    End Function
    ''' <summary>
    ''' Turns return codes from ConvertFile and ConvertFiles into text. -5 is produced by this
    ''' class, not by the native library.
    ''' </summary>
    Public Shared Function GetPclToTiffErrorMessage(ByVal res As Integer) As String
        Select Case res
            Case 0
                Return "OK"
            Case -1
                Return "Have not set the output file name"
            Case -2
                Return "Have not indicate the output file name"
            Case -3
                Return "Invalid example object number"
            Case -4
                Return "Mistake"
            Case -5
                Return "Initialization Error"
            Case Else
                Return "Unknown"
        End Select
    End Function
End Class
