Namespace My.Resources

    '''<summary>
    '''  The project's own images that MDIBranero's menu reads (jpgUnderhall, jpgDubblett_).
    '''</summary>
    Public Class Resources

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("QuataFen.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Public Shared ReadOnly Property jpgUnderhall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("jpgUnderhall"), System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property jpgDubblett_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("jpgDubblett_"), System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
