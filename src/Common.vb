Namespace Passwordstate
    Public Module Common

        ''' <summary>
        ''' The styling of the upgrade pages, put into the page's head as one style element: the
        ''' page background, the layout of the markup and the link buttons.
        ''' </summary>
        Public Function ReturnCSSStyling() As String
            ' Returns a complete style element, so callers put it into the head as it stands.
            ' stLink2 styles enabled link buttons and stLink2_Disabled styles disabled ones, and
            ' both share one padding rule, so switching a button's class changes only its colours.
            ' For example, StartButton renders with "aspNetDisabled stLink2_Disabled" until the
            ' keys are exported, and with "stLink2" afterwards.
            Return "<style type=""text/css"">" & vbCrLf &
                "    .PageBackground { margin: 0; background-color: #f0f2f5; font-family: 'Segoe UI', Arial, sans-serif; font-size: 14px; color: #333333; }" & vbCrLf &
                "    .NoScript { padding: 10px; background-color: #fff3cd; text-align: center; }" & vbCrLf &
                "    .PageWrapper { max-width: 900px; margin: 30px auto; background-color: #ffffff; border: 1px solid #d0d4da; }" & vbCrLf &
                "    .HeaderBar { background-color: #1f4e79; padding: 12px 20px; overflow: hidden; }" & vbCrLf &
                "    .HeaderTitle { color: #ffffff; font-size: 22px; line-height: 40px; }" & vbCrLf &
                "    .ContentArea { padding: 20px; }" & vbCrLf &
                "    .PageHeading { margin-top: 0; font-size: 24px; font-weight: normal; color: #1f4e79; }" & vbCrLf &
                "    .NoticeText { margin: 10px 0 20px 0; line-height: 1.5; }" & vbCrLf &
                "    .ButtonBar { padding-top: 15px; border-top: 1px solid #e1e4e8; }" & vbCrLf &
                "    .stLink2, .stLink2_Disabled { display: inline-block; padding: 8px 16px; border-radius: 3px; text-decoration: none; }" & vbCrLf &
                "    .stLink2 { background-color: #1f4e79; color: #ffffff; cursor: pointer; }" & vbCrLf &
                "    .stLink2:hover { background-color: #2e6da4; }" & vbCrLf &
                "    .stLink2_Disabled { background-color: #c8ccd1; color: #6a737d; cursor: default; }" & vbCrLf &
                "</style>"
        End Function

    End Module
End Namespace
