' Reads the SMTP settings for protocol and notice emails from the "APPPARAMETER" program
' parameters into the shared SMTPProtokollParameter, using an empty string, zero or False wherever
' a stored value is DBNull.
Partial Module mdlBrareNo

  ''' <summary>
  ''' Overwrites every listed field on each call, so later edits to the stored parameters take
  ''' effect only after this runs again.
  ''' </summary>
  Public Sub Email_ProtokollParameter_Zusammenstellen()
    'EMail Parameter
    SMTPProtokollParameter.AuthPassword = CStr(FBGetProgrammParameter("smtpauthpassword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))
    SMTPProtokollParameter.AuthUser = StringNOTDBNull(FBGetProgrammParameter("smtpAuthUser", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
    SMTPProtokollParameter.EmailNotice_Hard_Error = BooleanNotDBnull(FBGetProgrammParameter("EmailNotice_Hard_Error", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
    SMTPProtokollParameter.SMTPServer = StringNOTDBNull(FBGetProgrammParameter("smtpserver", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
    ' The port is fetched as a STRING parameter and only then turned into an integer, falling back
    ' to 0 when the value is DBNull.
    SMTPProtokollParameter.SMTPPort = IntegerNotDBNull(FBGetProgrammParameter("SMTPport", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), 0)
    SMTPProtokollParameter.Mailfrom = StringNOTDBNull(FBGetProgrammParameter("SMTPAbsender", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
    SMTPProtokollParameter.Mailto = StringNOTDBNull(FBGetProgrammParameter("SMTPEmpfaenger", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
    ' Priority is fixed here rather than read from the parameters, so every message is sent as
    ' high importance.
    SMTPProtokollParameter.Prio = 1 '1 = IMPORTANCE_HIGH  3 = IMPORTANCE_NORMAL  5 = IMPORTANCE_LOW
    SMTPProtokollParameter.EnableSSL = BooleanNotDBnull(FBGetProgrammParameter("SMTPEnableSSL", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
  End Sub

End Module
