''' <summary>
''' A survey view form: frmSurveyView (SPC Mini), frmProSurveyView (SPC Pro) or frmPulseSurveyView
''' (SPC Pulse). Holds only what the main window calls through this type when it opens a survey.
''' </summary>
Friend Interface ISurveyView

    Sub SetMDIParent(ByRef objForm As System.Windows.Forms.Form)
    Sub SetSurveyListener(ByRef objListener As cSurveyListener)
    Sub ShowView()
    Sub SetTariffs(ByRef objTariffs As cTariffs)
    Sub SetTariffsEx(ByRef objTariffs() As cTariffs)
    Sub SetSurvey(ByRef objSurvey As ISurvey)

End Interface
