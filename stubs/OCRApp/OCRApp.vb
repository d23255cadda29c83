''' <summary>
''' A stand-in for the OCR program that the viewer calls (OCR\OCRApp.exe beside ZalraRo.exe).
''' It hands the work to Tesseract (the `tesseract` command) and returns Tesseract's exit code.
''' Arguments, in this order:
'''   1. the input image path
'''   2. the output base path, without extension (Tesseract writes base & ".txt",
'''      e.g. %AppData%\ZalraRo\ocr gives ocr.txt)
'''   3. the language code as the OCR menu stores it in OCRLanguage (ENG, DEU, SPA, FRA, ITA,
'''      NLD, POR, in any case). Tesseract's codes are the same letters in lower case.
''' </summary>
Module OCRApp

    Function Main(ByVal args() As String) As Integer
        Dim tesseract As New Process()
        tesseract.StartInfo.FileName = "tesseract"
        tesseract.StartInfo.Arguments = quote(args(0)) & " " & quote(args(1)) & " -l " & args(2).ToLowerInvariant()
        tesseract.StartInfo.UseShellExecute = False
        tesseract.Start()
        tesseract.WaitForExit()
        Return tesseract.ExitCode
    End Function

    Private Function quote(ByVal s As String) As String
        Return """" & s & """"
    End Function

End Module
