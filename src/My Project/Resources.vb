Namespace My.Resources

    ''' <summary>
    ''' The program's art, embedded from the Resources folder (blank placeholders).
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property DUMicon16() As System.Drawing.Icon
            Get
                Return New System.Drawing.Icon(GetType(Resources).Assembly.GetManifestResourceStream("DUMbasic.DUMicon16.ico"))
            End Get
        End Property

        Friend ReadOnly Property Grad_D() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("DUMbasic.Grad_D.png"))
            End Get
        End Property
    End Module
End Namespace
