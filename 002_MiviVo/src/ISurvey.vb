''' <summary>
''' An open survey of any kind: cSurvey (SPC Mini), cProSurvey (SPC Pro) or cPulseSurvey (SPC Pulse).
''' Holds only what the main window uses through this type when it opens a survey, saves it under a
''' new name or shows its load progress. Friend, because the implementers expose Friend types.
''' </summary>
Friend Interface ISurvey

    Event LoadProgress(ByVal Percent As Short)

    Property FilePath() As String
    Property SurveyName() As String
    Property FileName() As String
    Property Options() As cOptions
    Property TariffID() As Long

    Function LoadData(ByRef objTariff As cTariff) As Boolean

End Interface
