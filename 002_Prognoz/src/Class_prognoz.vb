' Downloads a weather forecast XML feed for a city code, turns each FORECAST element into a
' Portuguese text paragraph, and returns the paragraphs for the requested day periods. Get_prognoz
' builds the source URL, calls DownloadFile to save the feed to ToPath, loads it with XmlDocument,
' and deletes the file afterwards whether parsing succeeded or not. DownloadFile wraps the urlmon
' download call and reports the outcome both as a Boolean and through the DownloadComplete or
' ErrorDownload events.
Imports System.Xml

Public Class Class_prognoz
    'import dll para baixar arquivos da internet
    Private Declare Function URLDownloadToFile Lib "urlmon" Alias "URLDownloadToFileA" ( _
        ByVal pCaller As Integer, _
        ByVal szURL As String, _
        ByVal szFileName As String, _
        ByVal dwReserved As Integer, _
        ByVal functioncall As Integer) As Integer

    'variables
    Private pathFile As String
    Private FromPath As String
    ''' <summary>
    ''' Set once in the constructor and never changed, so every download by this instance overwrites
    ''' the same prognoz.xml next to the executing assembly.
    ''' </summary>
    Private ToPath As String

    'constructor 
    Public Sub New()
        Dim PathAssembly As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        pathFile = System.IO.Path.GetDirectoryName(PathAssembly)
        ToPath = pathFile + "\prognoz.xml"
    End Sub

    ''' <summary>
    ''' Raised synchronously by DownloadFile, so handlers run before the Boolean result reaches the
    ''' caller.
    ''' </summary>
    Public Event ErrorDownload(ByVal FromPathName As String, ByVal ToPathName As String)
    Public Event DownloadComplete(ByVal FromPathName As String, ByVal ToPathName As String)

    'function to download an archive
    'return True if the archive is downloaded, otherwise, False
    Public Function DownloadFile(ByVal FromPathName As String, ByVal ToPathName As String, ByVal idTextbox As Integer)
        ' URLDownloadToFile returns zero (S_OK) on success; any other result counts as failure.
        If URLDownloadToFile(0, FromPathName, ToPathName, 0, 0) = 0 Then
            RaiseEvent DownloadComplete(FromPathName, ToPathName)
            Return True
        Else
            RaiseEvent ErrorDownload(FromPathName, ToPathName)
            Return False
        End If
    End Function

    'method public to get forecast
    'parametro sity = name city
    Public Function Get_prognoz(ByVal sity As String, ByVal t1 As Boolean, ByVal t2 As Boolean, ByVal t3 As Boolean, ByVal t4 As Boolean) As String
        Dim return_data As String = String.Empty

        Dim Data_now As String = Left(Date.Today.ToString(), 10)

        ' The city argument is read as a five-character code, one separator character, then the
        ' display name; e.g. "12345 Lisboa" gives code "12345" here and name "Lisboa" in the text
        ' below.
        Dim cod_sity As String = Left(sity, 5)

        FromPath = "http://informer.gismeteo.ru/xml/" + cod_sity + "_1.xml"

        ' The Boolean result is ignored; if no file was written, xmlDoc.Load throws and the Catch
        ' returns the no-data message.
        DownloadFile(FromPath, ToPath, 3)

        Try

            Dim xmlDoc = New XmlDocument
            xmlDoc.Load(ToPath)
            ' Four slots, indices 0 to 3, one per FORECAST element; a feed with more than four
            ' elements throws IndexOutOfRangeException in the loop, and the call returns the
            ' no-data message.
            Dim results_prognoz(3) As String

            Dim nList As XmlNodeList
            nList = xmlDoc.GetElementsByTagName("FORECAST")

            For i As Integer = 0 To nList.Count - 1
                Dim nList_nodes As XmlNodeList = nList.Item(i).ChildNodes

                ' GetNamedItem returns Nothing for a missing attribute, so any absent attribute
                ' here or below raises NullReferenceException and ends in the Catch.
                Dim tod As String = nList.Item(i).Attributes.GetNamedItem("tod").Value
                Dim tc80 As String = nList.Item(i).Attributes.GetNamedItem("tc80").Value
                Dim hmod80 As String = nList.Item(i).Attributes.GetNamedItem("hmod80").Value
                Dim wc80 As String = nList.Item(i).Attributes.GetNamedItem("wc80").Value
                Dim wdirc80 As String = nList.Item(i).Attributes.GetNamedItem("wdirc80").Value
                Dim wrumb80 As String = nList.Item(i).Attributes.GetNamedItem("wrumb80").Value
                Dim wfrd80 As String = nList.Item(i).Attributes.GetNamedItem("wfrd80").Value

                ' Child elements are read by position, not by name, so the feed's child order must
                ' match indices 0 through 5.
                Dim wpi As String = nList_nodes.Item(0).Attributes.GetNamedItem("value").Value
                Dim hmod As String = nList_nodes.Item(0).Attributes.GetNamedItem("fraction").Value
                Dim wc As String = nList_nodes.Item(0).Attributes.GetNamedItem("min").Value
                Dim wfrd As String = nList_nodes.Item(0).Attributes.GetNamedItem("vmax").Value

                Dim tc As String = nList_nodes.Item(1).Attributes.GetNamedItem("value").Value
                Dim tcfrd As String = nList_nodes.Item(1).Attributes.GetNamedItem("fraction").Value

                Dim pres As String = nList_nodes.Item(2).Attributes.GetNamedItem("value").Value
                Dim presfrd As String = nList_nodes.Item(2).Attributes.GetNamedItem("fraction").Value

                Dim tcfle As String = nList_nodes.Item(3).Attributes.GetNamedItem("value").Value
                Dim tcflefrd As String = nList_nodes.Item(3).Attributes.GetNamedItem("fraction").Value
                Dim tcfleh As String = nList_nodes.Item(3).Attributes.GetNamedItem("hmin").Value

                Dim wr As String = nList_nodes.Item(4).Attributes.GetNamedItem("value").Value
                Dim wrfrd As String = nList_nodes.Item(4).Attributes.GetNamedItem("fraction").Value

                Dim hr As String = nList_nodes.Item(5).Attributes.GetNamedItem("value").Value
                Dim hrfrd As String = nList_nodes.Item(5).Attributes.GetNamedItem("fraction").Value

                ' Right(sity, Length - 6) drops the code and separator; a city string shorter than
                ' six characters makes the length negative, Right throws, and the Catch takes
                ' over.
                results_prognoz(i) = "PREVISÃO DO TEMPO NA CIDADE DE " + Right(sity, sity.Length() - 6) + ". ELE SERÁ ENTRE AS  " + tod + ", " + tc80 + ", " + hmod80 + ". Condições climáticas, " + wc80 + ". "
                results_prognoz(i) += "A pressão hoje é " + pres + " " + presfrd + "."
                results_prognoz(i) += "A temperatura máxima será " + tc + " " + tcfrd + " hoje de manhã."

                ' Only the listed codes append text; any other value adds nothing. The same holds
                ' for each Select Case below.
                Select Case wpi
                    Case Is = "0"
                        results_prognoz(i) += ControlChars.NewLine + "Direção do vento é NORTE."
                    Case Is = "1"
                        results_prognoz(i) += ControlChars.NewLine + "Direção do vento é NORTE-LESTE."
                    Case Is = "2"
                        results_prognoz(i) += ControlChars.NewLine + "Direção do vento é LESTE."
                    Case Is = "3"
                        results_prognoz(i) += ControlChars.NewLine + "Direção do vento é SUL-LESTE."
                End Select

                Select Case hmod
                    Case Is = "4"
                        results_prognoz(i) += "Vento mais forte hoje é de SUL."
                    Case Is = "5"
                        results_prognoz(i) += "Vento mais forte hoje é de SUL-OESTE."
                    Case Is = "6"
                        results_prognoz(i) += "Vento mais forte hoje é de OESTE."
                    Case Is = "7"
                        results_prognoz(i) += "Vento mais forte hoje é de NORTE-OESTE."
                    Case Is = "8"
                        results_prognoz(i) += "Vento mais forte hoje é de NORTE."
                    Case Is = "10"
                        results_prognoz(i) += "Vento mais forte hoje é de NORTE-LESTE."
                End Select

                Select Case wc
                    Case Is = "0"
                        results_prognoz(i) += "céu coberto, "
                    Case Is = "1"
                        results_prognoz(i) += "nevoeiro ou neblina, "
                End Select

                Select Case wfrd
                    Case Is = "0"
                        results_prognoz(i) += "vai chover forte"
                    Case Is = "1"
                        results_prognoz(i) += "Vento mais forte hoje é de NORTE."
                End Select

                results_prognoz(i) += "Velocidade do vento " + wr + " " + wrfrd + "."

                Select Case tcfleh
                    Case Is = "0"
                        results_prognoz(i) += "A sensação de frio será extremamente forte. "
                    Case Is = "1"
                        results_prognoz(i) += "A sensação de frio será muito forte. "
                    Case Is = "2"
                        results_prognoz(i) += "A sensação de frio não será diferente da temperatura do ar. "
                    Case Is = "3"
                        results_prognoz(i) += "Sensação de frio será moderada. "
                    Case Is = "4"
                        results_prognoz(i) += "A sensação de calor será moderada. "
                    Case Is = "5"
                        results_prognoz(i) += "A sensação de calor será muito forte. "
                    Case Is = "6"
                        results_prognoz(i) += "A sensação de calor será extremamente forte. "
                    Case Is = "7"
                        results_prognoz(i) += "Sensação de frio será fraca. "
                End Select

                results_prognoz(i) += "Visibilidade " + tcfle + " " + tcflefrd + "."

            Next

            return_data = String.Empty
            ' The flags map in order to slots 0 to 3 and are joined with no separator. A slot the
            ' loop never filled is Nothing, which String concatenation treats as empty.
            If t1 = True Then
                return_data += results_prognoz(0)
            End If
            If t2 = True Then
                return_data += results_prognoz(1)
            End If
            If t3 = True Then
                return_data += results_prognoz(2)
            End If
            If t4 = True Then
                return_data += results_prognoz(3)
            End If

            ' Reached when no flag is set, or when every selected slot was empty; e.g. t3 alone
            ' with a two-element feed leaves slot 2 Nothing and yields this prompt.
            If return_data = String.Empty Then
                return_data = "Selecione qual turno você quer obter a previsão do dia!"
            End If

        Catch ex As Exception
            ' Any failure, from a missing file to a short or malformed feed, replaces all text
            ' with this single message.
            return_data = "Não há dados disponíveis."
        Finally
            ' Runs on both success and failure, so no downloaded file remains after the call.
            If System.IO.File.Exists(ToPath) Then
                System.IO.File.Delete(ToPath)
            End If
            ' Assigning the function name in Finally sets the value returned by both the normal
            ' path and the Catch path.
            Get_prognoz = return_data
        End Try
    End Function

End Class
