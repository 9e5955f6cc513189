Namespace Global
    ''' <summary>
    ''' The program's hidden images and data. They stay hidden here: each image is a blank
    ''' placeholder and the bundled public key has no bytes.
    ''' </summary>
    Public NotInheritable Class ImageResources
        Private Shared Function Blank() As Image
            Return New Bitmap(16, 16)
        End Function

        Friend Shared Function SaveSettingsImage() As Image
            Return Blank()
        End Function
        Friend Shared Function BackImage() As Image
            Return Blank()
        End Function
        Friend Shared Function ResetImage() As Image
            Return Blank()
        End Function
        Friend Shared Function SettingsImage() As Image
            Return Blank()
        End Function
        Friend Shared Function DateImage() As Image
            Return Blank()
        End Function
        Friend Shared Function ExitImage() As Image
            Return Blank()
        End Function
        Friend Shared Function StockSyncImage() As Image
            Return Blank()
        End Function
        Friend Shared Function DateRangeSvgImage() As DevExpress.Utils.Svg.SvgImage
            Return New DevExpress.Utils.Svg.SvgImage()
        End Function
        Friend Shared ReadOnly Property clock_32x32 As DevExpress.Utils.Svg.SvgImage
            Get
                Return New DevExpress.Utils.Svg.SvgImage()
            End Get
        End Property
        Friend Shared ReadOnly Property btnOk As Image
            Get
                Return Blank()
            End Get
        End Property
        Friend Shared ReadOnly Property btnAnnulla As Image
            Get
                Return Blank()
            End Get
        End Property

        ''' <summary>
        ''' The bundled public key in PEM form.
        ''' </summary>
        Friend Shared Function fe() As Byte()
            Return New Byte() {}
        End Function
    End Class
End Namespace
