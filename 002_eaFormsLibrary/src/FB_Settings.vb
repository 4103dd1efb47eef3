''' <summary>
''' Holds form builder settings: control and form fonts, default fore and back colours as six-digit
''' hex strings, designer and run-time file names, a string collection and two flags. Fonts start as
''' Nothing, the collection starts empty, delete warnings start on and run-time emulation starts
''' off.
''' </summary>
Class FB_Settings
    Public Property ControlFont() As System.Drawing.Font
    Public Property FormFont() As System.Drawing.Font
    Public Property DefaultFormForeColor() As String = "000000"
    Public Property DefaultFormBackColor() As String = "FFFFFF"

    Public Property DefaultControlForeColor() As String = "000000"
    Public Property DefaultControlBackColor() As String = "F5F5F5"

    Private _DesignerFilename As String
    Public Property DesignerFDFilename() As String
    Private _RunTimeFilename As String = ""
    Public Property RunTimeFDFilename() As String
    Public Property RTPWs() As New System.Collections.Specialized.StringCollection

    Public Property EmulateRunTimeMode() As Boolean = False
    Public Property WarnBeforeDelete() As Boolean = True

End Class
