Imports System.Resources
Imports System.Windows.Forms

Namespace [Global]

    ''' <summary>The suite's string table (Strings.resx) and its message box.</summary>
    Public Class StringUtilities

        ''' <summary>
        ''' GetStringResource hands its key straight to this manager, which reads the
        ''' "Global.Strings" table embedded in this class's assembly; ResourceManager.GetString
        ''' returns Nothing for a key the table lacks.
        ''' </summary>
        Private Shared ReadOnly resources As New ResourceManager("Global.Strings", GetType(StringUtilities).Assembly)
        Private Shared instance As StringUtilities

        Public Shared Function GetStringResource(ByVal key As String) As String
            Return resources.GetString(key)
        End Function

        ''' <summary>
        ''' Creates the shared instance on the first call and returns that same object on every
        ''' later call.
        ''' </summary>
        Public Shared Function getInstance() As StringUtilities
            If instance Is Nothing Then instance = New StringUtilities
            Return instance
        End Function

        ''' <summary>
        ''' With only text given, the box has no caption, an OK button and no icon; the DialogResult
        ''' tells which button closed it.
        ''' </summary>
        Public Function showMessage(ByVal text As String, Optional ByVal caption As String = "", _
                                    Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, _
                                    Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.None) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function

    End Class

End Namespace
