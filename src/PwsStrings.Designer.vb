Namespace My.Resources

    ''' <summary>
    ''' The program's texts from PwsStrings.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module PwsStrings

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("PlanetWheelShortcuts.PwsStrings", GetType(PwsStrings).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property appName() As String
            Get
                Return ResourceManager.GetString("appName")
            End Get
        End Property

        Friend ReadOnly Property wheelName() As String
            Get
                Return ResourceManager.GetString("wheelName")
            End Get
        End Property

        Friend ReadOnly Property commandName() As String
            Get
                Return ResourceManager.GetString("commandName")
            End Get
        End Property

        Friend ReadOnly Property msgPrompt() As String
            Get
                Return ResourceManager.GetString("msgPrompt")
            End Get
        End Property

        Friend ReadOnly Property msgInfo() As String
            Get
                Return ResourceManager.GetString("msgInfo")
            End Get
        End Property

        Friend ReadOnly Property msgConfirm() As String
            Get
                Return ResourceManager.GetString("msgConfirm")
            End Get
        End Property

        Friend ReadOnly Property msgException() As String
            Get
                Return ResourceManager.GetString("msgException")
            End Get
        End Property

        Friend ReadOnly Property msgWrongInput4RC() As String
            Get
                Return ResourceManager.GetString("msgWrongInput4RC")
            End Get
        End Property

        Friend ReadOnly Property msgInvalidEmailFormat() As String
            Get
                Return ResourceManager.GetString("msgInvalidEmailFormat")
            End Get
        End Property

        Friend ReadOnly Property msgEmailRequired() As String
            Get
                Return ResourceManager.GetString("msgEmailRequired")
            End Get
        End Property

        Friend ReadOnly Property msgExceedMaxNumChars() As String
            Get
                Return ResourceManager.GetString("msgExceedMaxNumChars")
            End Get
        End Property

        Friend ReadOnly Property msg4GetTCconfirmEmail1() As String
            Get
                Return ResourceManager.GetString("msg4GetTCconfirmEmail1")
            End Get
        End Property

        Friend ReadOnly Property msg4GetTCconfirmEmail2() As String
            Get
                Return ResourceManager.GetString("msg4GetTCconfirmEmail2")
            End Get
        End Property

        Friend ReadOnly Property msg4GetRCconfirmEmail1() As String
            Get
                Return ResourceManager.GetString("msg4GetRCconfirmEmail1")
            End Get
        End Property

        Friend ReadOnly Property msg4GetRCconfirmEmail2() As String
            Get
                Return ResourceManager.GetString("msg4GetRCconfirmEmail2")
            End Get
        End Property

        Friend ReadOnly Property msg4GetTCexception() As String
            Get
                Return ResourceManager.GetString("msg4GetTCexception")
            End Get
        End Property

        Friend ReadOnly Property msg4GetRCexception() As String
            Get
                Return ResourceManager.GetString("msg4GetRCexception")
            End Get
        End Property

        Friend ReadOnly Property msg4OpenFormBuyRCException() As String
            Get
                Return ResourceManager.GetString("msg4OpenFormBuyRCException")
            End Get
        End Property

        Friend ReadOnly Property msgGenerateRCsuccess() As String
            Get
                Return ResourceManager.GetString("msgGenerateRCsuccess")
            End Get
        End Property

        Friend ReadOnly Property msgRegistrationSucceed() As String
            Get
                Return ResourceManager.GetString("msgRegistrationSucceed")
            End Get
        End Property

        Friend ReadOnly Property msgRegistrationSucceedRestart() As String
            Get
                Return ResourceManager.GetString("msgRegistrationSucceedRestart")
            End Get
        End Property

        Friend ReadOnly Property msgTrialWelcome() As String
            Get
                Return ResourceManager.GetString("msgTrialWelcome")
            End Get
        End Property

        Friend ReadOnly Property strStatusReged() As String
            Get
                Return ResourceManager.GetString("strStatusReged")
            End Get
        End Property

        Friend ReadOnly Property strStatusTrial() As String
            Get
                Return ResourceManager.GetString("strStatusTrial")
            End Get
        End Property

        Friend ReadOnly Property msgCheckDataException() As String
            Get
                Return ResourceManager.GetString("msgCheckDataException")
            End Get
        End Property

        Friend ReadOnly Property msgChkData4TrialFailEndTime() As String
            Get
                Return ResourceManager.GetString("msgChkData4TrialFailEndTime")
            End Get
        End Property

    End Module

End Namespace
