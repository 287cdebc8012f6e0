' Saves Excel application settings, sets faster values (manual calculation, events off, and in the
' full variant no screen updating or status bar), then restores them. Both Fast/Reset pairs share
' the saved fields and one flag, so match each Fast with its own Reset.
Option Explicit On

Module EnFast
    Private screenUpdateState As Boolean
    Private statusBarState As Boolean
    Private calcState As Object
    Private eventsState As Boolean
    Private displayPageBreakState As Boolean

    ''' <summary>
    ''' True between a Fast and its Reset; a nested Fast exits early so the already-fast values
    ''' never overwrite the saved originals.
    ''' </summary>
    Dim m_bSaved As Boolean = False

    Public Sub AppSetting_Fast()
        ' Each failing property is skipped, so the rest still apply and the flag is still set.
        On Error Resume Next
        If m_bSaved Then Exit Sub

        With xlApp ' Application
            calcState = .Calculation
            eventsState = .EnableEvents
            .Calculation = Excel.XlCalculation.xlCalculationManual
            .EnableEvents = False
        End With

        m_bSaved = True
    End Sub

    Public Sub AppSetting_Reset()
        On Error Resume Next
        If Not m_bSaved Then Exit Sub

        With xlApp ' Application
            .Calculation = calcState
            .EnableEvents = eventsState

        End With

        m_bSaved = False
    End Sub

    Public Sub AppAlert_Fast()
        xlApp.DisplayAlerts = False
    End Sub

    Public Sub AppAlert_Reset()
        ' Sets True unconditionally; the prior value is not saved.
        xlApp.DisplayAlerts = True
    End Sub

    Public Sub AppSettingFull_Fast()
        On Error Resume Next
        If m_bSaved Then Exit Sub

        With xlApp ' Application
            screenUpdateState = .ScreenUpdating
            statusBarState = .DisplayStatusBar
            calcState = .Calculation
            eventsState = .EnableEvents
            .ScreenUpdating = False
            .DisplayStatusBar = False
            .Calculation = Excel.XlCalculation.xlCalculationManual
            .EnableEvents = False
        End With

        m_bSaved = True
    End Sub

    Public Sub AppSettingFull_Reset()
        On Error Resume Next
        If Not m_bSaved Then Exit Sub

        With xlApp
            .ScreenUpdating = screenUpdateState
            .DisplayStatusBar = statusBarState
            .Calculation = calcState
            .EnableEvents = eventsState
        End With

        m_bSaved = False
    End Sub
End Module
