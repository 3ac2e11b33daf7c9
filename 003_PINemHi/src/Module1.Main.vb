Partial Module Module1

    ''' <summary>
    ''' Reads the command line that help() documents. A ROM name alone is looked up as
    ''' &lt;vp&gt;VPinMAME\nvram\&lt;romname&gt;.nv, and a .fpram name without a folder under &lt;fp&gt;; both
    ''' folders come from [paths] in .\pinemhi.ini. The file is opened as number 1 in Binary mode for
    ''' the reader Sub, which prints its high-score tables.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Dim arg, ext, filename As String
        Dim reader As Action
        If args.Length = 0 OrElse Left(args(0), 1) = "-" Then
            Select Case If(args.Length = 0, "", LCase(args(0)))
                Case "-v"
                    version()
                Case "-lr"
                    supported_roms()
                    supported_games_VP()
                    supported_games_FP()
                    supported_games_ROMLESS()
                Case Else
                    Console.WriteLine("Not a valid command/usage")
                    help()
            End Select
            Return
        End If
        arg = args(0)
        ext = LCase(Path.GetExtension(arg))
        filename = arg
        If ext = "" Then
            filename = ReadIniValue(".\pinemhi.ini", "paths", "vp") & "VPinMAME\nvram\" & arg & ".nv"
        ElseIf ext = ".fpram" And Path.GetFileName(arg) = arg Then
            filename = ReadIniValue(".\pinemhi.ini", "paths", "fp") & arg
        End If
        If ext = ".fpram" Then
            reader = AddressOf futurepinball
        Else
            reader = RomReader(LCase(Path.GetFileNameWithoutExtension(arg)))
        End If
        If reader Is Nothing Then
            Console.WriteLine("Not supported rom")
            Return
        End If
        If Not File.Exists(filename) Then
            Console.Error.WriteLine("File not found: " & filename)
            Environment.ExitCode = 1
            Return
        End If
        FileOpen(1, filename, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        Try
            reader()
        Finally
            FileClose(1)
        End Try
    End Sub

    ''' <summary>
    ''' The reader Sub for a lower-cased ROM name, or Nothing where no reader exists.
    ''' </summary>
    Function RomReader(ByVal rom As String) As Action
        Dim reader As Action = Nothing
        Select Case rom
            Case "aar_101" : reader = AddressOf aar_101
            Case "abv106" : reader = AddressOf abv106
            Case "abv106r" : reader = AddressOf abv106r
            Case "acd_121" : reader = AddressOf acd_121
            Case "acd_130" : reader = AddressOf acd_130
            Case "acd_140" : reader = AddressOf acd_140
            Case "acd_150" : reader = AddressOf acd_150
            Case "acd_150h" : reader = AddressOf acd_150h
            Case "acd_152" : reader = AddressOf acd_152
            Case "acd_152h" : reader = AddressOf acd_152h
            Case "acd_161" : reader = AddressOf acd_161
            Case "acd_161h" : reader = AddressOf acd_161h
            Case "acd_163" : reader = AddressOf acd_163
            Case "acd_163h" : reader = AddressOf acd_163h
            Case "acd_165" : reader = AddressOf acd_165
            Case "acd_165h" : reader = AddressOf acd_165h
            Case "acd_168" : reader = AddressOf acd_168
            Case "acd_168h" : reader = AddressOf acd_168h
            Case "acd_170" : reader = AddressOf acd_170
            Case "acd_170h" : reader = AddressOf acd_170h
            Case "afm_10" : reader = AddressOf afm_10
            Case "afm_113" : reader = AddressOf afm_113
            Case "afm_f20" : reader = AddressOf afm_f20
            Case "afm_f32" : reader = AddressOf afm_f32
            Case "agent777" : reader = AddressOf agent777
            Case "agsoccer" : reader = AddressOf agsoccer
            Case "ali" : reader = AddressOf ali
            Case "alib" : reader = AddressOf alib
            Case "alpok_l2" : reader = AddressOf alpok_l2
            Case "amazon3a" : reader = AddressOf amazon3a
            Case "andrett4" : reader = AddressOf andrett4
            Case "andretti" : reader = AddressOf andretti
            Case "apollo13" : reader = AddressOf apollo13
            Case "arena" : reader = AddressOf arena
            Case "atlantis" : reader = AddressOf atlantis
            Case "atleta" : reader = AddressOf atleta
            Case "attack" : reader = AddressOf attack
            Case "austin" : reader = AddressOf austin
            Case "avr_106" : reader = AddressOf avr_106
            Case "avr_120h" : reader = AddressOf avr_120h
            Case "avr_200" : reader = AddressOf avr_200
            Case "avs_110" : reader = AddressOf avs_110
            Case "avs_120h" : reader = AddressOf avs_120h
            Case "avs_140" : reader = AddressOf avs_140
            Case "avs_170" : reader = AddressOf avs_170
            Case "badgirls" : reader = AddressOf badgirls
            Case "barbwire" : reader = AddressOf barbwire
            Case "baywatch" : reader = AddressOf baywatch
            Case "bbb109" : reader = AddressOf bbb109
            Case "bbh_160" : reader = AddressOf bbh_160
            Case "bbh_170" : reader = AddressOf bbh_170
            Case "bcats_f1" : reader = AddressOf bcats_f1
            Case "bcats_g4" : reader = AddressOf bcats_g4
            Case "bcats_l2" : reader = AddressOf bcats_l2
            Case "bdk_240" : reader = AddressOf bdk_240
            Case "bdk_294" : reader = AddressOf bdk_294
            Case "bdk_300" : reader = AddressOf bdk_300
            Case "beachbms" : reader = AddressOf beachbms
            Case "beav_butt" : reader = AddressOf beav_butt
            Case "bguns_l8" : reader = AddressOf bguns_l8
            Case "bguns_la" : reader = AddressOf bguns_la
            Case "biggame" : reader = AddressOf biggame
            Case "bighouse" : reader = AddressOf bighouse
            Case "bighurt" : reader = AddressOf bighurt
            Case "bk2k_l4" : reader = AddressOf bk2k_l4
            Case "bk2k_lg1" : reader = AddressOf bk2k_lg1
            Case "black100" : reader = AddressOf black100
            Case "blkshpsq" : reader = AddressOf blkshpsq
            Case "blvelvet" : reader = AddressOf blvelvet
            Case "bnzai_l3" : reader = AddressOf bnzai_l3
            Case "bonebstr" : reader = AddressOf bonebstr
            Case "bop_l6" : reader = AddressOf bop_l6
            Case "bop_l7" : reader = AddressOf bop_l7
            Case "bountyh" : reader = AddressOf bountyh
            Case "br_l4" : reader = AddressOf br_l4
            Case "br_p17" : reader = AddressOf br_p17
            Case "break" : reader = AddressOf break
            Case "bsv102r" : reader = AddressOf bsv102r
            Case "bsv103" : reader = AddressOf bsv103
            Case "btmn_101" : reader = AddressOf btmn_101
            Case "bttf_a20" : reader = AddressOf bttf_a20
            Case "bttf_a27" : reader = AddressOf bttf_a27
            Case "bttf_g27" : reader = AddressOf bttf_g27
            Case "bubba" : reader = AddressOf bubba
            Case "bullseye" : reader = AddressOf bullseye
            Case "bullseyn" : reader = AddressOf bullseyn
            Case "bushido" : reader = AddressOf bushido
            Case "cactjack" : reader = AddressOf cactjack
            Case "carhop" : reader = AddressOf carhop
            Case "cc_13" : reader = AddressOf cc_13
            Case "ccruise" : reader = AddressOf ccruise
            Case "cftbl_l3" : reader = AddressOf cftbl_l3
            Case "che_cho" : reader = AddressOf che_cho
            Case "ckpt_a17" : reader = AddressOf ckpt_a17
            Case "clas1812" : reader = AddressOf clas1812
            Case "coneyis" : reader = AddressOf coneyis
            Case "congo_21" : reader = AddressOf congo_21
            Case "corv_21" : reader = AddressOf corv_21
            Case "corv_lx1" : reader = AddressOf corv_lx1
            Case "cp_15" : reader = AddressOf cp_15
            Case "csi_240" : reader = AddressOf csi_240
            Case "cueball" : reader = AddressOf cueball
            Case "cv_14" : reader = AddressOf cv_14
            Case "cv_20h" : reader = AddressOf cv_20h
            Case "cv_d52" : reader = AddressOf cv_d52
            Case "cycln_l5" : reader = AddressOf cycln_l5
            Case "dd_l2" : reader = AddressOf dd_l2
            Case "dd_p7" : reader = AddressOf dd_p7
            Case "deadweap" : reader = AddressOf deadweap
            Case "dh_lx2" : reader = AddressOf dh_lx2
            Case "diamond" : reader = AddressOf diamond
            Case "dm_h5" : reader = AddressOf dm_h5
            Case "dm_lx4" : reader = AddressOf dm_lx4
            Case "dollyptb" : reader = AddressOf dollyptb
            Case "dollyptn" : reader = AddressOf dollyptn
            Case "drac_l1" : reader = AddressOf drac_l1
            Case "dw_l2" : reader = AddressOf dw_l2
            Case "eatpm_3g" : reader = AddressOf eatpm_3g
            Case "eatpm_f1" : reader = AddressOf eatpm_f1
            Case "eatpm_l1" : reader = AddressOf eatpm_l1
            Case "eballchp" : reader = AddressOf eballchp
            Case "esha_la3" : reader = AddressOf esha_la3
            Case "esha_ma3" : reader = AddressOf esha_ma3
            Case "evelknie" : reader = AddressOf evelknie
            Case "excalibr" : reader = AddressOf excalibr
            Case "f14_l1" : reader = AddressOf f14_l1
            Case "ffv104" : reader = AddressOf ffv104
            Case "fg_1200al" : reader = AddressOf fg_1200al
            Case "fh_905h" : reader = AddressOf fh_905h
            Case "fh_f91" : reader = AddressOf fh_f91
            Case "fh_l3" : reader = AddressOf fh_l3
            Case "fh_l4" : reader = AddressOf fh_l4
            Case "fh_l9b" : reader = AddressOf fh_l9b
            Case "frankst" : reader = AddressOf frankst
            Case "freddy" : reader = AddressOf freddy
            Case "freedom" : reader = AddressOf freedom
            Case "frpwr_b6" : reader = AddressOf frpwr_b6
            Case "fs_lx2" : reader = AddressOf fs_lx2
            Case "fs_lx5" : reader = AddressOf fs_lx5
            Case "ft_l5" : reader = AddressOf ft_l5
            Case "ft_p4" : reader = AddressOf ft_p4
            Case "genesis" : reader = AddressOf genesis
            Case "gi_l3" : reader = AddressOf gi_l3
            Case "gladiatr" : reader = AddressOf gladiatr
            Case "gldneye" : reader = AddressOf gldneye
            Case "gnr_300" : reader = AddressOf gnr_300
            Case "godzilla" : reader = AddressOf godzilla
            Case "goldcue" : reader = AddressOf goldcue
            Case "goldwing" : reader = AddressOf goldwing
            Case "grand_l4" : reader = AddressOf grand_l4
            Case "granny" : reader = AddressOf granny
            Case "gw_l2" : reader = AddressOf gw_l2
            Case "gw_l5" : reader = AddressOf gw_l5
            Case "hd_l1" : reader = AddressOf hd_l1
            Case "hh" : reader = AddressOf hh
            Case "hh7" : reader = AddressOf hh7
            Case "hirolcas" : reader = AddressOf hirolcas
            Case "hlywoodh" : reader = AddressOf hlywoodh
            Case "hook_408" : reader = AddressOf hook_408
            Case "hoops" : reader = AddressOf hoops
            Case "hotshots" : reader = AddressOf hotshots
            Case "hurr_l2" : reader = AddressOf hurr_l2
            Case "hvymetal" : reader = AddressOf hvymetal
            Case "i500_11r" : reader = AddressOf i500_11r
            Case "id4" : reader = AddressOf id4
            Case "ij4_210" : reader = AddressOf ij4_210
            Case "ij_l7" : reader = AddressOf ij_l7
            Case "im_140" : reader = AddressOf im_140
            Case "im_160" : reader = AddressOf im_160
            Case "im_181" : reader = AddressOf im_181
            Case "im_185" : reader = AddressOf im_185
            Case "im_186" : reader = AddressOf im_186
            Case "jb_10r" : reader = AddressOf jb_10r
            Case "jd_l7" : reader = AddressOf jd_l7
            Case "jm_12r" : reader = AddressOf jm_12r
            Case "jokrz_l6" : reader = AddressOf jokrz_l6
            Case "jplstw22" : reader = AddressOf jplstw22
            Case "jupk_513" : reader = AddressOf jupk_513
            Case "jy_12" : reader = AddressOf jy_12
            Case "kiko_a10" : reader = AddressOf kiko_a10
            Case "kpv106" : reader = AddressOf kpv106
            Case "lah_112" : reader = AddressOf lah_112
            Case "lca" : reader = AddressOf lca
            Case "lostspc" : reader = AddressOf lostspc
            Case "lotr" : reader = AddressOf lotr
            Case "lsrcu_l2" : reader = AddressOf lsrcu_l2
            Case "lw3_208" : reader = AddressOf lw3_208
            Case "lwar_a83" : reader = AddressOf lwar_a83
            Case "mb_10" : reader = AddressOf mb_10
            Case "mb_106" : reader = AddressOf mb_106
            Case "meteor" : reader = AddressOf meteor
            Case "meteorb" : reader = AddressOf meteorb
            Case "mj_l30", "mj_130" : reader = AddressOf mj_130
            Case "mm_05" : reader = AddressOf mm_05
            Case "mm_10" : reader = AddressOf mm_10
            Case "mm_109c" : reader = AddressOf mm_109c
            Case "mnfb_c27" : reader = AddressOf mnfb_c27
            Case "mntecrlo" : reader = AddressOf mntecrlo
            Case "monopoly" : reader = AddressOf monopoly
            Case "mt_145" : reader = AddressOf mt_145
            Case "mt_145h" : reader = AddressOf mt_145h
            Case "mtl_163" : reader = AddressOf mtl_163
            Case "mtl_163h" : reader = AddressOf mtl_163h
            Case "mtl_164" : reader = AddressOf mtl_164
            Case "mtl_164h" : reader = AddressOf mtl_164h
            Case "mtl_170" : reader = AddressOf mtl_170
            Case "mtl_170h" : reader = AddressOf mtl_170h
            Case "mtl_180" : reader = AddressOf mtl_180
            Case "mtl_180h" : reader = AddressOf mtl_180h
            Case "mystcast" : reader = AddressOf mystcast
            Case "nba_802" : reader = AddressOf nba_802
            Case "nbaf_23" : reader = AddressOf nbaf_23
            Case "nbaf_31" : reader = AddressOf nbaf_31
            Case "nf_23x" : reader = AddressOf nf_23x
            Case "ngg_13" : reader = AddressOf ngg_13
            Case "ngg_p06" : reader = AddressOf ngg_p06
            Case "odin_dlx" : reader = AddressOf odin_dlx
            Case "opthund" : reader = AddressOf opthund
            Case "paragonb" : reader = AddressOf paragonb
            Case "phnix_l1" : reader = AddressOf phnix_l1
            Case "play203" : reader = AddressOf play203
            Case "play_a24" : reader = AddressOf play_a24
            Case "playboys" : reader = AddressOf playboys
            Case "pmv112" : reader = AddressOf pmv112
            Case "polic_l4" : reader = AddressOf polic_l4
            Case "pool_l7" : reader = AddressOf pool_l7
            Case "pop_lx5" : reader = AddressOf pop_lx5
            Case "pop_pa3" : reader = AddressOf pop_pa3
            Case "potc_600as" : reader = AddressOf potc_600as
            Case "poto_a32" : reader = AddressOf poto_a32
            Case "pstlpkr" : reader = AddressOf pstlpkr
            Case "punchy" : reader = AddressOf punchy
            Case "pz_f4" : reader = AddressOf pz_f4
            Case "pz_l1" : reader = AddressOf pz_l1
            Case "pz_l3" : reader = AddressOf pz_l3
            Case "rab_103" : reader = AddressOf rab_103
            Case "rab_130" : reader = AddressOf rab_130
            Case "radcl_p3" : reader = AddressOf radcl_p3
            Case "raven" : reader = AddressOf raven
            Case "rct400" : reader = AddressOf rct400
            Case "rctycn" : reader = AddressOf rctycn
            Case "rescu911" : reader = AddressOf rescu911
            Case "robo_a34" : reader = AddressOf robo_a34
            Case "robowars" : reader = AddressOf robowars
            Case "rock_enc" : reader = AddressOf rock_enc
            Case "rocky" : reader = AddressOf rocky
            Case "rollr_g3" : reader = AddressOf rollr_g3
            Case "rollr_l3" : reader = AddressOf rollr_l3
            Case "rs_l6" : reader = AddressOf rs_l6
            Case "rsn_110" : reader = AddressOf rsn_110
            Case "rsn_110h" : reader = AddressOf rsn_110h
            Case "sc_091" : reader = AddressOf sc_091
            Case "sc_18" : reader = AddressOf sc_18
            Case "scrpn_l1" : reader = AddressOf scrpn_l1
            Case "sfight2" : reader = AddressOf sfight2
            Case "shaqattq" : reader = AddressOf shaqattq
            Case "shrkysht" : reader = AddressOf shrkysht
            Case "silvslug" : reader = AddressOf silvslug
            Case "simp_a27" : reader = AddressOf simp_a27
            Case "simpprty" : reader = AddressOf simpprty
            Case "sman_260" : reader = AddressOf sman_260
            Case "sman_261" : reader = AddressOf sman_261
            Case "smanve_100" : reader = AddressOf smanve_100
            Case "smanve_101" : reader = AddressOf smanve_101
            Case "smb" : reader = AddressOf smb
            Case "smbmush" : reader = AddressOf smbmush
            Case "sorcr_l1" : reader = AddressOf sorcr_l1
            Case "spacejam" : reader = AddressOf spacejam
            Case "sprbreak" : reader = AddressOf sprbreak
            Case "sprk_103" : reader = AddressOf sprk_103
            Case "spstn_l5" : reader = AddressOf spstn_l5
            Case "spyhuntr" : reader = AddressOf spyhuntr
            Case "ss_01" : reader = AddressOf ss_01
            Case "ss_03" : reader = AddressOf ss_03
            Case "ss_12" : reader = AddressOf ss_12
            Case "ss_14" : reader = AddressOf ss_14
            Case "ssvc_a26" : reader = AddressOf ssvc_a26
            Case "st_150" : reader = AddressOf st_150
            Case "st_150h" : reader = AddressOf st_150h
            Case "st_161" : reader = AddressOf st_161
            Case "st_161h" : reader = AddressOf st_161h
            Case "st_162" : reader = AddressOf st_162
            Case "st_162h" : reader = AddressOf st_162h
            Case "stargate" : reader = AddressOf stargate
            Case "startrp" : reader = AddressOf startrp
            Case "stingray" : reader = AddressOf stingray
            Case "strlt_l1" : reader = AddressOf strlt_l1
            Case "sttng_l7" : reader = AddressOf sttng_l7
            Case "sttng_p4" : reader = AddressOf sttng_p4
            Case "stwr_a14" : reader = AddressOf stwr_a14
            Case "surfnsaf" : reader = AddressOf surfnsaf
            Case "swtril41" : reader = AddressOf swtril41
            Case "t2_l6" : reader = AddressOf t2_l6
            Case "t2_l8" : reader = AddressOf t2_l8
            Case "taf_l1" : reader = AddressOf taf_l1
            Case "taf_l5" : reader = AddressOf taf_l5
            Case "taf_l7" : reader = AddressOf taf_l7
            Case "tagteam" : reader = AddressOf tagteam
            Case "taxi_l4" : reader = AddressOf taxi_l4
            Case "teedoff" : reader = AddressOf teedoff
            Case "tf_170" : reader = AddressOf tf_170
            Case "tf_180" : reader = AddressOf tf_180
            Case "tf_180h" : reader = AddressOf tf_180h
            Case "tfight" : reader = AddressOf tfight
            Case "tftc_303" : reader = AddressOf tftc_303
            Case "tmac_a24" : reader = AddressOf tmac_a24
            Case "tmnt_103" : reader = AddressOf tmnt_103
            Case "tom_13" : reader = AddressOf tom_13
            Case "tomjerry" : reader = AddressOf tomjerry
            Case "tomy_400" : reader = AddressOf tomy_400
            Case "torch" : reader = AddressOf torch
            Case "torp_e21" : reader = AddressOf torp_e21
            Case "totan_14" : reader = AddressOf totan_14
            Case "trek_110" : reader = AddressOf trek_110
            Case "trek_201" : reader = AddressOf trek_201
            Case "triplay" : reader = AddressOf triplay
            Case "trn_170" : reader = AddressOf trn_170
            Case "trn_174" : reader = AddressOf trn_174
            Case "trn_174h" : reader = AddressOf trn_174h
            Case "trucksp2" : reader = AddressOf trucksp2
            Case "ts_lx5" : reader = AddressOf ts_lx5
            Case "twd_156" : reader = AddressOf twd_156
            Case "twd_156h" : reader = AddressOf twd_156h
            Case "twd_160" : reader = AddressOf twd_160
            Case "twd_160h" : reader = AddressOf twd_160h
            Case "twenty4_130" : reader = AddressOf twenty4_130
            Case "twenty4_144" : reader = AddressOf twenty4_144
            Case "twst_405" : reader = AddressOf twst_405
            Case "txsector" : reader = AddressOf txsector
            Case "tz_92" : reader = AddressOf tz_92
            Case "tz_94h" : reader = AddressOf tz_94h
            Case "tz_f86" : reader = AddressOf tz_f86
            Case "tz_l1" : reader = AddressOf tz_l1
            Case "tz_pa1" : reader = AddressOf tz_pa1
            Case "usafootb" : reader = AddressOf usafootb
            Case "vegas" : reader = AddressOf vegas
            Case "victory" : reader = AddressOf victory
            Case "viper" : reader = AddressOf viper
            Case "viprsega" : reader = AddressOf viprsega
            Case "waterwld" : reader = AddressOf waterwld
            Case "wcs_f62" : reader = AddressOf wcs_f62
            Case "wcs_l2" : reader = AddressOf wcs_l2
            Case "wcsoccer" : reader = AddressOf wcsoccer
            Case "wd_03r" : reader = AddressOf wd_03r
            Case "wd_12" : reader = AddressOf wd_12
            Case "whirl_l3" : reader = AddressOf whirl_l3
            Case "wipeout" : reader = AddressOf wipeout
            Case "wof_500" : reader = AddressOf wof_500
            Case "wpt_140a" : reader = AddressOf wpt_140a
            Case "wrldtour" : reader = AddressOf wrldtour
            Case "ww_l5" : reader = AddressOf ww_l5
            Case "ww_lh5" : reader = AddressOf ww_lh5
            Case "wwfr_103" : reader = AddressOf wwfr_103
            Case "xfiles" : reader = AddressOf xfiles
            Case "xmn_150" : reader = AddressOf xmn_150
            Case "xmn_151h" : reader = AddressOf xmn_151h
        End Select
        Return reader
    End Function
End Module
