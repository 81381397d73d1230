Namespace My.Resources
    ' My.Resources: the pictures in Resources.resx.
    <HideModuleName()>
    Friend Module Resources
        ''' <summary>
        ''' Created once with the module and looks up the embedded FolderBrowser.Resources table in
        ''' this assembly.
        ''' </summary>
        Private resourceMan As New System.Resources.ResourceManager("FolderBrowser.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property Info_52px As Bitmap
            Get
                ' Returns Nothing if no resource has this name.
                Return resourceMan.GetObject("Info_52px")
            End Get
        End Property
    End Module
End Namespace
