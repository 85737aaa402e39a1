' Strongly typed access to My Project/Resources.resx, in the shape the ResXFileCodeGenerator writes
' (the .NET SDK does not run it). The build embeds the resx as WordX2.Resources.resources.
Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("WordX2.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property T_SplashCaption() As String
            Get
                Return ResourceManager.GetString("T_SplashCaption")
            End Get
        End Property

        Friend ReadOnly Property T_SplashVersion() As String
            Get
                Return ResourceManager.GetString("T_SplashVersion")
            End Get
        End Property

        Friend ReadOnly Property T_SplashLicense() As String
            Get
                Return ResourceManager.GetString("T_SplashLicense")
            End Get
        End Property

        Friend ReadOnly Property T_BtnEnterCaption() As String
            Get
                Return ResourceManager.GetString("T_BtnEnterCaption")
            End Get
        End Property

        Friend ReadOnly Property T_BtnEnterTip() As String
            Get
                Return ResourceManager.GetString("T_BtnEnterTip")
            End Get
        End Property

        Friend ReadOnly Property T_ChkShowSplashCaption() As String
            Get
                Return ResourceManager.GetString("T_ChkShowSplashCaption")
            End Get
        End Property

        Friend ReadOnly Property T_ChkShowSplashTip() As String
            Get
                Return ResourceManager.GetString("T_ChkShowSplashTip")
            End Get
        End Property

        Friend ReadOnly Property T_TabCaption() As String
            Get
                Return ResourceManager.GetString("T_TabCaption")
            End Get
        End Property

        Friend ReadOnly Property T_BtnHelpCaption() As String
            Get
                Return ResourceManager.GetString("T_BtnHelpCaption")
            End Get
        End Property

        Friend ReadOnly Property T_BtnHelpTip() As String
            Get
                Return ResourceManager.GetString("T_BtnHelpTip")
            End Get
        End Property

        Friend ReadOnly Property T_BtnPurchaseCaption() As String
            Get
                Return ResourceManager.GetString("T_BtnPurchaseCaption")
            End Get
        End Property

        Friend ReadOnly Property T_BtnPurchaseTip() As String
            Get
                Return ResourceManager.GetString("T_BtnPurchaseTip")
            End Get
        End Property

        Friend ReadOnly Property T_BtnOKCaption() As String
            Get
                Return ResourceManager.GetString("T_BtnOKCaption")
            End Get
        End Property

        Friend ReadOnly Property T_BtnOKTip() As String
            Get
                Return ResourceManager.GetString("T_BtnOKTip")
            End Get
        End Property

        Friend ReadOnly Property T_BtnContinueCaption() As String
            Get
                Return ResourceManager.GetString("T_BtnContinueCaption")
            End Get
        End Property

        Friend ReadOnly Property T_BtnContinueTip() As String
            Get
                Return ResourceManager.GetString("T_BtnContinueTip")
            End Get
        End Property

        Friend ReadOnly Property Buy_URL() As String
            Get
                Return ResourceManager.GetString("Buy_URL")
            End Get
        End Property

        Friend ReadOnly Property Splash_Screen_WX2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Splash_Screen_WX2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Topic_Style_Small() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Topic_Style_Small"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property select_all() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("select_all"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Table_Style_Small() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Table_Style_Small"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Indent_Small() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Indent_Small"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("help2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
