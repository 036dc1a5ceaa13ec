''' <summary>
''' Blinks the tray icon frm_CC.ni_Main to show a state. Each public _animate_ call resets the tick
''' counter, records the state to show and starts one shared 300 ms timer. The tick handler
''' alternates the state's icon with a second icon and stops the timer after a fixed count. A new
''' call during an animation restarts it with the new state.
''' </summary>
Module mod_tray_icons
    Private WithEvents tmr_Animator As New Timer
    Private en_ani_Action As pen_ani_action
    Enum pen_ani_action
        en_offline
        en_online
        en_incoming_file
        en_attention_required
    End Enum

    Private i_ctr As Integer = 0
    ''' <summary>
    ''' Ticks 0 to 10 change the icon and tick 11 stops the timer, so a run lasts about 12 × 300 ms
    ''' = 3.6 s.
    ''' </summary>
    Private Const i_max_blink As Integer = 11
    Private Const i_timer_timeout As Integer = 300

#Region "--------------- animate PDAS icons ------------------"
    Public Sub _animate_pdas_offline()
        i_ctr = 0
        en_ani_Action = pen_ani_action.en_offline

        tmr_Animator.Interval = i_timer_timeout
        tmr_Animator.Start()
    End Sub
    Public Sub _animate_pdas_online()
        i_ctr = 0
        en_ani_Action = pen_ani_action.en_online

        tmr_Animator.Interval = i_timer_timeout
        tmr_Animator.Start()
    End Sub
    Public Sub _animate_pdas_incoming_file()
        i_ctr = 0
        en_ani_Action = pen_ani_action.en_incoming_file

        tmr_Animator.Interval = i_timer_timeout
        tmr_Animator.Start()
    End Sub
    Public Sub _animate_pdas_attenction_required()
        i_ctr = 0
        en_ani_Action = pen_ani_action.en_attention_required

        tmr_Animator.Interval = i_timer_timeout
        tmr_Animator.Start()
    End Sub

    Private Sub tmr_Animator_Tick(sender As Object, e As EventArgs) Handles tmr_Animator.Tick
        ' Only the incoming-file state sets a final icon here. The other states keep the icon from
        ' tick 10, which is even and so shows the state's own icon.
        If i_ctr = i_max_blink Then '-------------------- set final icon
            i_ctr = 0
            tmr_Animator.Enabled = False

            Select Case en_ani_Action
                Case pen_ani_action.en_online
                Case pen_ani_action.en_offline
                Case pen_ani_action.en_incoming_file
                    frm_CC.ni_Main.Icon = My.Resources.pdas_on
                Case pen_ani_action.en_attention_required
            End Select

        Else
            ' Even ticks show the state icon and odd ticks show the alternate: standby for most
            ' states, and pdas_on for an incoming file. This gives 6 state frames and 5 alternate
            ' frames.
            If i_ctr Mod 2 = 0 Then '-------------- set blink icon
                '-------------- set blink icon
                Select Case en_ani_Action
                    Case pen_ani_action.en_online
                        frm_CC.ni_Main.Icon = My.Resources.pdas_on
                    Case pen_ani_action.en_offline
                        frm_CC.ni_Main.Icon = My.Resources.pdas_off
                    Case pen_ani_action.en_incoming_file
                        frm_CC.ni_Main.Icon = My.Resources.pdas_incoming_file
                    Case pen_ani_action.en_attention_required
                        frm_CC.ni_Main.Icon = My.Resources.pdas_attention_required
                End Select
            Else

                Select Case en_ani_Action
                    Case pen_ani_action.en_online
                        frm_CC.ni_Main.Icon = My.Resources.pdas_standby
                    Case pen_ani_action.en_offline
                        frm_CC.ni_Main.Icon = My.Resources.pdas_standby
                    Case pen_ani_action.en_incoming_file
                        frm_CC.ni_Main.Icon = My.Resources.pdas_on
                    Case pen_ani_action.en_attention_required
                        frm_CC.ni_Main.Icon = My.Resources.pdas_standby
                End Select
            End If
            i_ctr += 1
        End If
    End Sub
#End Region

End Module
