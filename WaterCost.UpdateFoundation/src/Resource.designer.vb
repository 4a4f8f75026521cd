Option Strict On
Option Explicit On

Friend NotInheritable Class Resource

    Private Shared m_resource As Resource
    Shared Sub New()
        m_resource = New Resource
    End Sub

    Private m_resourcemanger As Resources.ResourceManager = Nothing

    Private Sub New()

        m_resourcemanger = New Resources.ResourceManager("WaterCost.UpdateFoundation.strings", GetType(Resource).Assembly)

    End Sub


    Public Shared ReadOnly Property Items As Resource
        Get
            Return m_resource

        End Get
    End Property


    Default Public ReadOnly Property [String](ByVal key As String) As String
        Get
            Dim s As String
            s = m_resourcemanger.GetString(key, Globalization.CultureInfo.CurrentCulture)
            If s Is Nothing Then Return ""
            Return s
        End Get
    End Property


    Default Public ReadOnly Property [String](ByVal key As String, ByVal ParamArray par() As Object) As String
        Get
            Dim s As String
            s = String.Format(Globalization.CultureInfo.CurrentCulture, m_resourcemanger.GetString(key, Globalization.CultureInfo.CurrentCulture), par)
            If s Is Nothing Then Return ""
            Return s
        End Get
    End Property

    Default Public ReadOnly Property [String](ByVal key As String, ByVal separator As Char) As String()
        Get
            Dim s As String, ss As String()
            s = m_resourcemanger.GetString(key, Globalization.CultureInfo.CurrentCulture)
            If s Is Nothing Then s = ""
            ss = s.Split(New Char() {separator})
            If ss Is Nothing Then
                Dim bb(0) As String
                bb(0) = ""
                Return bb
            End If
            Return ss
        End Get
    End Property

    Public Shared Function GetStream(ByVal name As String) As IO.Stream
        Return System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(name)
    End Function


    Public Shared Sub ShowMessage(ByVal messageKey As String)
        MessageBox.Show(m_resource.m_resourcemanger.GetString(messageKey), Items.String("KEY_CAPTION_MESSAGE"), MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Shared Sub ShowMessage(ByVal messageKey As String, ByVal ParamArray par() As Object)
        MessageBox.Show(String.Format(m_resource.m_resourcemanger.GetString(messageKey), par), Items.String("KEY_CAPTION_MESSAGE"), MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Shared Sub ShowWarning(ByVal messageKey As String)
        MessageBox.Show(m_resource.m_resourcemanger.GetString(messageKey), Items.String("KEY_CAPTION_WARNING"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Public Shared Sub ShowError(ByVal messageKey As String)
        MessageBox.Show(m_resource.m_resourcemanger.GetString(messageKey), Items.String("KEY_CAPTION_ERROR"), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Shared Function ShowYesNo(ByVal messageKey As String, Optional ByVal dFirstButton As Boolean = True) As Boolean
        If dFirstButton Then
            Return MessageBox.Show(m_resource.m_resourcemanger.GetString(messageKey), Items.String("KEY_CAPTION_YESNO"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
        Else
            Return MessageBox.Show(m_resource.m_resourcemanger.GetString(messageKey), Items.String("KEY_CAPTION_YESNO"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes
        End If
    End Function

    Public Shared Function ShowYesNo(ByVal key As String, ByVal ParamArray par() As Object) As Boolean
        Return MessageBox.Show(Items.String(key, par), Items.String("KEY_CAPTION_YESNO"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes
    End Function

    Public Shared Function ShowOkCancel(ByVal messageKey As String) As Boolean
        Return MessageBox.Show(m_resource.m_resourcemanger.GetString(messageKey), Items.String("KEY_CAPTION_OKCANCLE"), MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.OK
    End Function

End Class
