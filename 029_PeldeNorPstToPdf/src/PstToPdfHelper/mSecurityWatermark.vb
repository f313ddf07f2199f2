Namespace Global.PeldeNor.PstToPdfHelper

    ''' <summary>
    ''' Where the watermark (.wprofile), security (.sprofile) and Bates (.bprofile) templates are
    ''' kept: the PDF Converter library's (081) profile folder, shared by the suite's PDF products;
    ''' and the kinds of watermark a template holds (as 081's mSettings.enWatermarkType).
    ''' </summary>
    Public Module mSecurityWatermark

        Public Enum enWatermarkType
            None = PeldeNor.FileToPDFHelper.mSettings.enWatermarkType.None
            Image = PeldeNor.FileToPDFHelper.mSettings.enWatermarkType.Image
            Text = PeldeNor.FileToPDFHelper.mSettings.enWatermarkType.Text
        End Enum

        Public Function GetTemplatesFolder() As String
            Return PeldeNor.FileToPDFHelper.mGlobal.GetTemplatesFolder()
        End Function

    End Module

End Namespace
