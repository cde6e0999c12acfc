' Checks a tag country and number through one of two analysis routines, or runs both and compares
' them, and returns an SResponse with validity, tag fields and a remark. mAnalyse is the only
' public entry. Under a lock on the shared INSTANCE it dispatches on the request's AnalyseMethod.
' Both routines prefix the country to keyboard-typed numbers. The Vba routine stores the animal
' type on INSTANCE before calling its instance analysis, which is why calls must not overlap.
Imports BRIGHT_Framework.NValidation.ScannrAnalyseren
Imports CyleVo
Imports CyleVo.NEnums

Namespace BRIGHT_Framework.NValidation

  Partial Public Class ScannrAnalyseren

    Const BS_NULL As Object = Nothing
    ''' <summary>
    ''' Holds the animal type as an Integer for the instance analysis; mAnalyseVba overwrites it on
    ''' every call, so the initial 1 only applies before the first call.
    ''' </summary>
    Private _animalType As Integer = 1
    Private _translationsInitialized As Boolean
    Private _translationsNL As IDictionary(Of Integer, String) = New Dictionary(Of Integer, String)
    Private _translationsEN As IDictionary(Of Integer, String) = New Dictionary(Of Integer, String)
    Private _translationsDE As IDictionary(Of Integer, String) = New Dictionary(Of Integer, String)
    ''' <summary>
    ''' The one shared object serves both as the lock for mAnalyse and as the holder of per-call
    ''' state such as _animalType.
    ''' </summary>
    Private Shared INSTANCE As New ScannrAnalyseren
    Private Shared REPORTCOUNTRY As EReportCountry = EReportCountry.NEDERLAND

    ' *****************************
    ' * Public function (static)
    ' *****************************

    Public Shared Function mAnalyse(ByVal iRequest As SRequest) As SResponse

      ' This response is returned as is if AnalyseMethod matches none of the three cases, since
      ' the Select has no Case Else.
      Dim _Response As New SResponse

      Try

        SyncLock INSTANCE

          ' REPORTCOUNTRY and the animal type on INSTANCE are shared, so requests run one at a time
          ' and each sets them for itself.
          REPORTCOUNTRY = iRequest.ReportCountry

          Select Case iRequest.AnalyseMethod

            Case EAnalyseMethod.Current
              _Response = mAnalyseCompare(iRequest.TagCountry, iRequest.TagNumber, iRequest.AnimalType, iRequest.InputType, iRequest.InputMethod)

            Case EAnalyseMethod.Vba
              _Response = mAnalyseVba(iRequest.TagCountry, iRequest.TagNumber, iRequest.AnimalType, iRequest.InputType, iRequest.InputMethod)

            Case EAnalyseMethod.Js
              _Response = mAnalyseJs(iRequest.TagCountry, iRequest.TagNumber, iRequest.AnimalType, iRequest.InputType, iRequest.InputMethod)

          End Select

        End SyncLock

      Catch ex As Exception

        ' Exceptions that escape the analysis routines are logged here and turned into an invalid
        ' response with a generic remark, so callers never see an exception.
        CyleVo.Log.mWrite(EState.FAILED, ex)
        _Response.IsValid = False
        _Response.Remark = "Unknown exception"

      End Try

      Return _Response

    End Function


#Region "Analysis Methods"

    Private Shared Function mAnalyseVba(ByVal iTagCountry As String, ByVal iTagNumber As String, Optional ByVal iAnimalType As EAnimalType = EAnimalType.CATTLE, Optional ByVal iInputType As EInputType = EInputType.ANIMAL, Optional ByVal iInputMethod As EInputMethod = EInputMethod.KEYBOARD) As SResponse

      Dim _tagCountry As String
      Dim _tagNumber As String
      Dim _Response_messages As New SResponse

      Try

        _tagCountry = iTagCountry
        _tagNumber = iTagNumber
        ' Example: country "NL" typed with number "123456789" becomes "NL123456789", while
        ' "NL123456789" is left unchanged; other input methods keep the number exactly as given.
        If iInputMethod = EInputMethod.KEYBOARD Then
          If Not _tagNumber.StartsWith(_tagCountry) Then
            _tagNumber = _tagCountry & _tagNumber
          End If
        End If

        ' Written to the shared instance rather than passed as an argument, so it depends on the
        ' caller holding the lock on INSTANCE.
        INSTANCE._animalType = CInt(iAnimalType)

        _Response_messages.IsValid = INSTANCE.BS_ScannrAnalyseren(_tagCountry,
                                                                  _tagNumber, iInputType,
                                                                  iInputMethod,
                                                                  _Response_messages.TagCountry,
                                                                  _Response_messages.TagNumber,
                                                                  _Response_messages.TagWorkNumber,
                                                                  _Response_messages.Remark)


      Catch ex As Exception

        ' IsValid is not touched here and keeps whatever the new SResponse held; the remark
        ' carries the exception message.
        _Response_messages.Remark = "Failed analysis (" & ex.Message & ")"

      End Try

      Return _Response_messages

    End Function


    Private Shared Function mAnalyseJs(ByVal iTagCountry As String, ByVal iTagNumber As String, Optional ByVal iAnimalType As EAnimalType = EAnimalType.CATTLE, Optional ByVal iInputType As EInputType = EInputType.ANIMAL, Optional ByVal iInputMethod As EInputMethod = EInputMethod.KEYBOARD) As SResponse

      Dim _tagCountry As String
      Dim _tagNumber As String
      Dim _Response_messages As New SResponse

      Try

        _tagCountry = iTagCountry
        _tagNumber = iTagNumber
        If iInputMethod = EInputMethod.KEYBOARD Then
          If Not _tagNumber.StartsWith(_tagCountry) Then
            _tagNumber = _tagCountry & _tagNumber
          End If
        End If

        ' The country goes through unchanged while the number may carry the prefix; the enums are
        ' passed as their Integer values.
        _Response_messages = ScannrAnalyserenJs.mAnalyse(Nothing, CInt(iAnimalType), CInt(iInputType), CInt(iInputMethod), iTagCountry, _tagNumber)

      Catch ex As Exception
        ' Unlike the Vba path, the remark omits the exception message.
        _Response_messages.Remark = "Failed analysis"

      End Try

      Return _Response_messages

    End Function


    Private Shared Function mAnalyseCompare(ByVal iTagCountry As String, ByVal iTagNumber As String, Optional ByVal iAnimalType As EAnimalType = EAnimalType.CATTLE, Optional ByVal iInputType As EInputType = EInputType.ANIMAL, Optional ByVal iInputMethod As EInputMethod = EInputMethod.KEYBOARD) As SResponse

      Dim rsp As New SResponse
      Dim rspb As SResponse
      ' The Vba result is what the caller gets; this call needs no Try because mAnalyseVba catches
      ' its own errors.
      rsp = mAnalyseVba(iTagCountry, iTagNumber, iAnimalType, iInputType, iInputMethod)

      Try
        rspb = mAnalyseJs(iTagCountry, iTagNumber, iAnimalType, iInputType, iInputMethod)

        ' Only validity is compared, so differing tag fields or remarks between the two routines
        ' go unlogged.
        If rsp.IsValid <> rspb.IsValid Then
          Log.mWrite(EState.WARNING, String.Format("Difference: ScannrAnalyseren :: mAnalyse({0}, {1}, {2})  {3} <> {4} ", iTagCountry, iTagNumber, iAnimalType, rsp.IsValid, rspb.IsValid))
        End If
      Catch ex As Exception
        ' A failure in the Js comparison is only logged; the Vba response is still returned.
        Log.mWrite(EState.FAILED, ex)

      End Try

      Return rsp

    End Function


#End Region

  End Class

End Namespace
