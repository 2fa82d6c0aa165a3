''' <summary>
''' Converts one Inventor drawing to PDF through the shared oApp instance and PDFAddIn translator.
''' The drawing is opened with unresolved references skipped and with updates deferred according to
''' DeferUpdates. The translator's default options are filled in, then colour output and all-sheets
''' output are set. When the target PDF already exists, blchkover decides whether it is replaced or
''' the output goes to a derived name. The copy is saved and the drawing closed, and the call
''' returns False on any failure.
''' </summary>
Module modPDF

    Public Function PublishPDF(ByVal Dokumentname As String, ByVal savename As String) As Boolean
        Dim myext As String
        Dim map As Inventor.NameValueMap
        Dim trans As Inventor.TranslationContext
        Dim odoc As Inventor.DrawingDocument = Nothing
        Dim data As Inventor.DataMedium

        ' Without a running Inventor application nothing can be opened.
        If oApp Is Nothing Then
            Return False
        End If

        myext = System.IO.Path.GetExtension(Dokumentname).Replace(".", "")

        Try
            map = oApp.TransientObjects.CreateNameValueMap
            map.Add("SkipAllUnresolvedFiles", True)
            map.Add("DeferUpdates", DeferUpdates)
            odoc = oApp.Documents.OpenWithOptions(Dokumentname, map, True)

            trans = oApp.TransientObjects.CreateTranslationContext
            trans.Type = Inventor.IOMechanismEnum.kFileBrowseIOMechanism
            map = oApp.TransientObjects.CreateNameValueMap
            data = oApp.TransientObjects.CreateDataMedium

            If PDFAddIn.HasSaveCopyAsOptions(odoc, trans, map) Then
                'Das Übersetzer-Objekt wird initialisiert, d.h. mit den
                'Vorgaben für die Übersetzungs-Einstellungen gefüllt
                map.Value("All_Color_AS_Black") = 0
                ' Das Inventor-Dokument soll Blattweise ausgeben werden
                map.Value("Sheet_Range") = Inventor.PrintRangeEnum.kPrintAllSheets
            End If

            If System.IO.File.Exists(savename) Then
                If Not (blchkover) Then
                    ' Derives a new name from the source extension: with "part.idw" and savename
                    ' "C:\out\part.pdf", the output becomes "C:\out\part_idw_.pdf". Any file
                    ' already at that name is deleted.
                    savename = savename.Substring(0, savename.Length - myext.Length - 1) & "_" & myext & "_" & ".pdf"
                    If System.IO.File.Exists(savename) Then
                        System.IO.File.Delete(savename)
                    End If
                Else


                    System.IO.File.Delete(savename)
                End If
            End If

            data.FileName = savename
            'das Zeichnungsdokument in pdf format übersetzen
            PDFAddIn.SaveCopyAs(odoc, trans, map, data)

            ' Closes without saving the drawing, since only the PDF copy was written.
            odoc.Close(True)
            odoc = Nothing


            Return True

        Catch
            'Fehlerbehandlung
            If Not odoc Is Nothing Then odoc.Close(True)
            Return False


        End Try
    End Function


End Module
