' Resets the menu timing fields after a login and draws the animated login banner.
' UpdateMenuTiming restarts wmsstart and wmslast, clears ftl and, when wmh is nonzero, waits for
' wmw to clear before passing wmh to Controller.bb. PaintLoginBanner cycles through the wms
' messages with a fade and slide scaled by FrameRate. While bannerStage is 3 it raises a "Logged
' In." badge, then fades it out and sets bannerStage to 6.
Option Strict On
Option Explicit On
Option Infer On

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False only when ftl is set and Config.a(Config.d.b) is false; every other path
    ''' resets the timing fields and returns True.
    ''' </summary>
    Private Function UpdateMenuTiming(ByVal reLogin As Boolean) As Boolean
        If reLogin Then
            wmsstart = Environment.TickCount
            ftl = False
            wmslast = 0

            If wmh <> 0 Then
                ' Pauses in steps of 1 until wmw is false, so Controller.bb(wmh) is never reached
                ' while wmw is set.
                While wmw
                    Pause(1)
                End While
                Controller.bb(wmh)

            End If
        End If

        ' When reLogin is True, ftl was just cleared, so control reaches the Else branch and the
        ' reset runs a second time.
        If ftl Then
            If Config.a(Config.d.b) Then
                InputState.apk = False

                wmsstart = Environment.TickCount
                ftl = False
                wmslast = 0

                Call QueueRefresh("In Menu")

                If wmh <> 0 Then
                    While wmw
                        Pause(1)
                    End While
                    Controller.bb(wmh)

                    ' wmp is checked only when wmt has entries, and ResetItemIfNotSet runs only if
                    ' wmp is in state d.
                    If wmt.Count >= 1 Then
                        If GetItemStatus(wmp) = Controller.ControlState.d Then
                            ResetItemIfNotSet(wmp)
                        End If
                    End If
                End If

                If rpc Then romp = False
            Else
                If reLogin Then Return True
                Return False
            End If
        Else
            wmsstart = Environment.TickCount
            ftl = False
            wmslast = 0

            If wmh <> 0 Then
                While wmw
                    Pause(1)
                End While
                Controller.bb(wmh)


            End If
        End If
        Return True
    End Function
    Private Sub PaintLoginBanner()
        ' zfi serves as the text width when the message is centred at wmf.e / 2 - zfi / 2.
        Dim zfi As Double = Menu_Font.a(wms(wml).a, CInt(wmsu), wmf.f * 2, CInt(bbtnui.u.b() * 0.8), False, Color.White)
        ' This 21.25 equals 255 / 12, so a fully opaque banner sits centred on zfi and
        ' lower alpha shifts it sideways.
        zfi -= 21.25

        ' Fade-in phase: c stays 0 until alpha reaches 255; the step is 5 per call at 60 fps and
        ' 10 at 30 fps.
        If wms(wml).b < 255 And wms(wml).c = 0 Then
            wms(wml).b += CInt(5 * (60 / FrameRate))
            If wms(wml).b >= 255 Then
                wms(wml).b = 255
                wms(wml).c = Environment.TickCount
            End If

            zfi += wms(wml).b / 12 * 1
        Else
            ' After an 800 ms hold, alpha falls and the offset becomes (255 - b) / 12, so at b = 0
            ' the text sits 10.625 left of centre, leaving opposite to where it entered.
            If Math.Abs(Environment.TickCount - wms(wml).c) > 800 Then

                If wms(wml).b > 0 Then
                    wms(wml).b -= CInt(7 * (60 / FrameRate))
                    If wms(wml).b <= 0 Then wms(wml).b = 0
                    zfi += (255 - wms(wml).b) / 12 * 1
                    zfi += 21.25
                End If

                If wms(wml).b = 0 Then
                    wms(wml).c = 0
                    ' Clearing c makes the next call fade in the following message; wml wraps to 0
                    ' once it passes TextHelper.ar(wms).
                    wml += 1
                    If wml > TextHelper.ar(wms) Then
                        wml = 0
                    End If
                End If
            Else
                zfi += wms(wml).b / 12 * 1
            End If
        End If

        ' Border alpha is the fill alpha divided by 1.75, so 255 gives 146.
        Call DrawTextBorder(Menu_Font, wms(wml).a, CSng(wmf.e / 2 - zfi / 2), wmf.f - CInt(bbtnui.u.b() * 0.95) + 1, CInt(bbtnui.u.b() * 0.8), False, Color.FromArgb(wms(wml).b, CInt(ms.R), CInt(ms.G), CInt(ms.B)), Color.FromArgb(CInt(wms(wml).b / 1.75), CInt(wn.R), CInt(wn.G), CInt(wn.B)))

        If bannerStage = 3 Then
            Dim wro As Double
            wro = bbtnui.u.b() * 1.45 / bbtnh.u.b()
            Dim yb As Integer = 10
            ' The badge rises yb times bbtnui.u.b(): 10, or 7 when wmf.h is nonzero or wmf.i Or
            ' wmf.k is true.
            If wmf.h <> 0 OrElse (wmf.i Or wmf.k) Then yb = 7
            If wmll < bbtnui.u.b() * yb Then
                ' wmll = 0 marks the first rising call, so SendCommand(wmm) runs once and wmlm
                ' starts at 255.
                If wmll = 0 Then
                    Call SendCommand(wmm)
                    wmlm = 255
                End If
                wmll += CSng(10 * (60 / FrameRate))
                If wmll > bbtnui.u.b() * yb Then wmll = bbtnui.u.b() * yb
                ' Alpha tracks progress, so halfway up it is about 127.
                bbtnh.a(New RectangleF(40, wmf.f - wmll, CInt(bbtnh.u.a() * wro), CInt(bbtnh.u.b() * wro)), TextHelper.f(255 / (bbtnui.u.b() * yb) * wmll))
                DrawTextBorder(Menu_Font, "Logged In.", 58 + CInt(bbtnh.u.a() * wro), wmf.f - wmll + CInt(bbtnui.u.b() * 1.45 / 2 - bbtnui.u.b() * 0.8 / 2), CInt(bbtnui.u.b() * 0.8), False, Color.FromArgb(CInt(255 / (bbtnui.u.b() * yb) * wmll / 1), CInt(ms.R), CInt(ms.G), CInt(ms.B)), Color.FromArgb(CInt(255 / (bbtnui.u.b() * yb) * wmll / 1.75), CInt(wn.R), CInt(wn.G), CInt(wn.B)))
            Else
                ' While wmm is in state b the badge stays fully opaque; otherwise wmlm drops 10
                ' per call, not scaled by FrameRate, and from 255 it goes negative after 26 calls.
                If GetItemStatus(wmm) = Controller.ControlState.b Then
                Else
                    wmlm -= 10
                End If
                If wmlm < 0 Then
                    bannerStage = 6
                Else
                    bbtnh.a(New RectangleF(40, wmf.f - wmll, CInt(bbtnh.u.a() * wro), CInt(bbtnh.u.b() * wro)), TextHelper.d(wmlm))
                    DrawTextBorder(Menu_Font, "Logged In.", 58 + CInt(bbtnh.u.a() * wro), wmf.f - wmll + CInt(bbtnui.u.b() * 1.45 / 2 - bbtnui.u.b() * 0.8 / 2), CInt(bbtnui.u.b() * 0.8), False, Color.FromArgb(CInt(wmlm), CInt(ms.R), CInt(ms.G), CInt(ms.B)), Color.FromArgb(CInt(wmlm / 1.75), CInt(wn.R), CInt(wn.G), CInt(wn.B)))
                End If
            End If
        End If
    End Sub
End Class
