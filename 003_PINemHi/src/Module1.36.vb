' Prints high-score tables to the console by reading single bytes from file number 1, which must
' already be open before any of these routines runs. Each routine walks a fixed list of entries.
' For each entry it sets the byte positions of three initials and of the score bytes, reads them
' with FileGet, and prints one line with a rank prefix, the initials and the score. Scores are
' packed decimal: the hexadecimal text of each byte supplies two decimal digits, so the bytes
' combine into one number, which is formatted with digit grouping and padded on the left to a
' fixed width. The routines share only file number 1. Each keeps its own local buffers and differs
' from the others only in positions, entry counts, headings and the decoding of initials.
Partial Module Module1

    ''' <summary>
    ''' Lists a first champion record, the grand champion, four highest scores and a thirty-rank
    ''' list, in that order. Each record is nine bytes: three initial bytes followed by six
    ''' packed-decimal score bytes. Pass k = 0 prints its initials with a fixed suffix instead of a
    ''' score. Later passes skip any record whose initials are three spaces.
    ''' </summary>
    Public Sub jm_12r()
        Dim ename As String
        ' Byte positions of the three initials; the If block that matches k reassigns them before
        ' the reads.
        Dim addr(2) As Integer
        Dim aname(2) As Byte
        ' Byte positions of the six score bytes; the formula below gives ascore(0) the highest
        ' place, 10^10, and ascore(5) the ones place.
        Dim ascore(5) As Integer
        Dim vscore(5) As Byte
        Dim sprefix As String
        Dim FName As String

        sprefix = ""
        ' Each k selects one record, and exactly one If block below matches it. A block that opens
        ' a section prints that section's heading before its first record, so the output order
        ' follows k from 0 to 35.
        For k = 0 To 35
            If k = 0 Then
                Console.WriteLine("CYBERPUNK")
                sprefix = ""
                addr(0) = &H1EC7 '7879
                addr(1) = &H1EC8 '7880
                addr(2) = &H1EC9 '7881
                ascore(0) = &H1C8B '7307   Grand champion score
                ascore(1) = &H1C8C '7308
                ascore(2) = &H1C8D '7309
                ascore(3) = &H1C8E '7310
                ascore(4) = &H1C8F '7311
                ascore(5) = &H1C90 '7312

            End If

            If k = 1 Then
                Console.WriteLine()
                Console.WriteLine("GRAND CHAMPION")
                sprefix = ""
                ' The grand champion's initials are at 7304, and its six score bytes follow at
                ' once from 7307.
                addr(0) = &H1C88 '7304
                addr(1) = &H1C89 '7305
                addr(2) = &H1C8A '7306
                ascore(0) = &H1C8B '7307
                ascore(1) = &H1C8C '7308
                ascore(2) = &H1C8D '7309
                ascore(3) = &H1C8E '7310
                ascore(4) = &H1C8F '7311
                ascore(5) = &H1C90 '7312
            End If

            If k = 2 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                sprefix = "1) "
                ' Highest-score records sit back to back, nine bytes each, so rank n (n = 1 to 4)
                ' starts at 7266 + 9 × (n − 1). Rank 2 starts at 7275 and rank 4 at 7293.
                addr(0) = &H1C62 '7266
                addr(1) = &H1C63 '7267
                addr(2) = &H1C64 '7268
                ascore(0) = &H1C65 '7269
                ascore(1) = &H1C66 '7270
                ascore(2) = &H1C67 '7271
                ascore(3) = &H1C68 '7272
                ascore(4) = &H1C69 '7273
                ascore(5) = &H1C6A '7274
            End If

            If k = 3 Then
                sprefix = "2) "
                addr(0) = &H1C6B '7275
                addr(1) = &H1C6C '7276
                addr(2) = &H1C6D '7277
                ascore(0) = &H1C6E '7278
                ascore(1) = &H1C6F '7279
                ascore(2) = &H1C70 '7280
                ascore(3) = &H1C71 '7281
                ascore(4) = &H1C72 '7282
                ascore(5) = &H1C73 '7283
            End If

            If k = 4 Then
                sprefix = "3) "
                addr(0) = &H1C74 '7284
                addr(1) = &H1C75 '7285
                addr(2) = &H1C76 '7286
                ascore(0) = &H1C77 '7287
                ascore(1) = &H1C78 '7288
                ascore(2) = &H1C79 '7289
                ascore(3) = &H1C7A '7290
                ascore(4) = &H1C7B '7291
                ascore(5) = &H1C7C '7292
            End If

            If k = 5 Then
                sprefix = "4) "

                addr(0) = &H1C7D '7293
                addr(1) = &H1C7E '7294
                addr(2) = &H1C7F '7295
                ascore(0) = &H1C80 '7296
                ascore(1) = &H1C81 '7297
                ascore(2) = &H1C82 '7298
                ascore(3) = &H1C83 '7299
                ascore(4) = &H1C84 '7300
                ascore(5) = &H1C85 '7301

            End If

            If k = 6 Then
                Console.WriteLine()
                Console.WriteLine("MASTERS OF POWERDOWN")
                ' Prefixes for ranks 1 to 9 carry two trailing spaces and those from rank 10 on
                ' carry one, so every prefix is four characters and the initials line up in one
                ' column.
                sprefix = "1)  "
                ' The thirty records of this list are also nine bytes each, starting at 7890. Rank
                ' r begins at 7890 + 9 × (r − 1), so rank 30 (k = 35) starts at 8151 and its last
                ' score byte is 8159.
                addr(0) = &H1ED2 '7890
                addr(1) = &H1ED3 '7891
                addr(2) = &H1ED4 '7892

                ascore(0) = &H1ED5 '7893
                ascore(1) = &H1ED6 '7894
                ascore(2) = &H1ED7 '7895
                ascore(3) = &H1ED8 '7896
                ascore(4) = &H1ED9 '7897
                ascore(5) = &H1EDA '7898


            End If

            If k = 7 Then
                sprefix = "2)  "
                addr(0) = &H1EDB '7899
                addr(1) = &H1EDC '7900
                addr(2) = &H1EDD '7901

                ascore(0) = &H1EDE '7902
                ascore(1) = &H1EDF '7903
                ascore(2) = &H1EE0 '7904
                ascore(3) = &H1EE1 '7905
                ascore(4) = &H1EE2 '7906
                ascore(5) = &H1EE3 '7907

            End If

            If k = 8 Then
                sprefix = "3)  "
                addr(0) = &H1EE4 '7908
                addr(1) = &H1EE5 '7909
                addr(2) = &H1EE6 '7910

                ascore(0) = &H1EE7 '7911
                ascore(1) = &H1EE8 '7912
                ascore(2) = &H1EE9 '7913
                ascore(3) = &H1EEA '7914
                ascore(4) = &H1EEB '7915
                ascore(5) = &H1EEC '7916
            End If

            If k = 9 Then
                sprefix = "4)  "

                addr(0) = &H1EED '7917
                addr(1) = &H1EEE '7918
                addr(2) = &H1EEF '7919

                ascore(0) = &H1EF0 '7920
                ascore(1) = &H1EF1 '7921
                ascore(2) = &H1EF2 '7922
                ascore(3) = &H1EF3 '7923
                ascore(4) = &H1EF4 '7924
                ascore(5) = &H1EF5 '7925

            End If

            If k = 10 Then
                sprefix = "5)  "

                addr(0) = &H1EF6 '7926
                addr(1) = &H1EF7 '7927
                addr(2) = &H1EF8 '7928

                ascore(0) = &H1EF9 '7929
                ascore(1) = &H1EFA '7930
                ascore(2) = &H1EFB '7931
                ascore(3) = &H1EFC '7932
                ascore(4) = &H1EFD '7933
                ascore(5) = &H1EFE '7934
            End If


            If k = 11 Then
                sprefix = "6)  "

                addr(0) = &H1EFF '7935
                addr(1) = &H1F00 '7936
                addr(2) = &H1F01 '7937

                ascore(0) = &H1F02 '7938
                ascore(1) = &H1F03 '7939
                ascore(2) = &H1F04 '7940
                ascore(3) = &H1F05 '7941
                ascore(4) = &H1F06 '7942
                ascore(5) = &H1F07 '7943
            End If

            If k = 12 Then
                sprefix = "7)  "

                addr(0) = &H1F08 '7944
                addr(1) = &H1F09 '7945
                addr(2) = &H1F0A '7946


                ascore(0) = &H1F0B '7947
                ascore(1) = &H1F0C '7948
                ascore(2) = &H1F0D '7949
                ascore(3) = &H1F0E '7950
                ascore(4) = &H1F0F '7951
                ascore(5) = &H1F10 '7952
            End If
            If k = 13 Then
                sprefix = "8)  "

                addr(0) = &H1F11 '7953
                addr(1) = &H1F12 '7954
                addr(2) = &H1F13 '7955

                ascore(0) = &H1F14 '7956
                ascore(1) = &H1F15 '7957
                ascore(2) = &H1F16 '7958
                ascore(3) = &H1F17 '7959
                ascore(4) = &H1F18 '7960
                ascore(5) = &H1F19 '7961
            End If

            If k = 14 Then
                sprefix = "9)  "

                addr(0) = &H1F1A '7962
                addr(1) = &H1F1B '7963
                addr(2) = &H1F1C '7964

                ascore(0) = &H1F1D '7965
                ascore(1) = &H1F1E '7966
                ascore(2) = &H1F1F '7967
                ascore(3) = &H1F20 '7968
                ascore(4) = &H1F21 '7969
                ascore(5) = &H1F22 '7970
            End If

            If k = 15 Then
                ' From here on, the prefix number has two digits and the prefix loses one trailing
                ' space, so its width stays at four.
                sprefix = "10) "

                addr(0) = &H1F23 '7971
                addr(1) = &H1F24 '7972
                addr(2) = &H1F25 '7973

                ascore(0) = &H1F26 '7974
                ascore(1) = &H1F27 '7975
                ascore(2) = &H1F28 '7976
                ascore(3) = &H1F29 '7977
                ascore(4) = &H1F2A '7978
                ascore(5) = &H1F2B '7979
            End If

            If k = 16 Then
                sprefix = "11) "

                addr(0) = &H1F2C '7980
                addr(1) = &H1F2D '7981
                addr(2) = &H1F2E '7982

                ascore(0) = &H1F2F '7983
                ascore(1) = &H1F30 '7984
                ascore(2) = &H1F31 '7985
                ascore(3) = &H1F32 '7986
                ascore(4) = &H1F33 '7987
                ascore(5) = &H1F34 '7988
            End If
            If k = 17 Then
                sprefix = "12) "

                addr(0) = &H1F35 '7989
                addr(1) = &H1F36 '7990
                addr(2) = &H1F37 '7991

                ascore(0) = &H1F38 '7992
                ascore(1) = &H1F39 '7993
                ascore(2) = &H1F3A '7994
                ascore(3) = &H1F3B '7995
                ascore(4) = &H1F3C '7996
                ascore(5) = &H1F3D '7997

            End If
            If k = 18 Then
                sprefix = "13) "

                addr(0) = &H1F3E '7998
                addr(1) = &H1F3F '7999
                addr(2) = &H1F40 '8000

                ascore(0) = &H1F41 '8001
                ascore(1) = &H1F42 '8002
                ascore(2) = &H1F43 '8003
                ascore(3) = &H1F44 '8004
                ascore(4) = &H1F45 '8005
                ascore(5) = &H1F46 '8006
            End If

            If k = 19 Then
                sprefix = "14) "

                addr(0) = &H1F47 '8007
                addr(1) = &H1F48 '8008
                addr(2) = &H1F49 '8009

                ascore(0) = &H1F4A '8010
                ascore(1) = &H1F4B '8011
                ascore(2) = &H1F4C '8012
                ascore(3) = &H1F4D '8013
                ascore(4) = &H1F4E '8014
                ascore(5) = &H1F4F '8015
            End If

            If k = 20 Then
                sprefix = "15) "

                addr(0) = &H1F50 '8016
                addr(1) = &H1F51 '8017
                addr(2) = &H1F52 '8018

                ascore(0) = &H1F53 '8019
                ascore(1) = &H1F54 '8020
                ascore(2) = &H1F55 '8021
                ascore(3) = &H1F56 '8022
                ascore(4) = &H1F57 '8023
                ascore(5) = &H1F58 '8024
            End If

            If k = 21 Then
                sprefix = "16) "

                addr(0) = &H1F59 '8025
                addr(1) = &H1F5A '8026
                addr(2) = &H1F5B '8027

                ascore(0) = &H1F5C '8028
                ascore(1) = &H1F5D '8029
                ascore(2) = &H1F5E '8030
                ascore(3) = &H1F5F '8031
                ascore(4) = &H1F60 '8032
                ascore(5) = &H1F61 '8033

            End If

            If k = 22 Then
                sprefix = "17) "

                addr(0) = &H1F62 '8034
                addr(1) = &H1F63 '8035
                addr(2) = &H1F64 '8036

                ascore(0) = &H1F65 '8037
                ascore(1) = &H1F66 '8038
                ascore(2) = &H1F67 '8039
                ascore(3) = &H1F68 '8040
                ascore(4) = &H1F69 '8041
                ascore(5) = &H1F6A '8042

            End If

            If k = 23 Then
                sprefix = "18) "

                addr(0) = &H1F6B '8043
                addr(1) = &H1F6C '8044
                addr(2) = &H1F6D '8045

                ascore(0) = &H1F6E '8046
                ascore(1) = &H1F6F '8047
                ascore(2) = &H1F70 '8048
                ascore(3) = &H1F71 '8049
                ascore(4) = &H1F72 '8050
                ascore(5) = &H1F73 '8051
            End If

            If k = 24 Then
                sprefix = "19) "

                addr(0) = &H1F74 '8052
                addr(1) = &H1F75 '8053
                addr(2) = &H1F76 '8054

                ascore(0) = &H1F77 '8055
                ascore(1) = &H1F78 '8056
                ascore(2) = &H1F79 '8057
                ascore(3) = &H1F7A '8058
                ascore(4) = &H1F7B '8059
                ascore(5) = &H1F7C '8060
            End If

            If k = 25 Then
                sprefix = "20) "

                addr(0) = &H1F7D '8061
                addr(1) = &H1F7E '8062
                addr(2) = &H1F7F '8063

                ascore(0) = &H1F80 '8064
                ascore(1) = &H1F81 '8065
                ascore(2) = &H1F82 '8066
                ascore(3) = &H1F83 '8067
                ascore(4) = &H1F84 '8068
                ascore(5) = &H1F85 '8069
            End If

            If k = 26 Then
                sprefix = "21) "

                addr(0) = &H1F86 '8070
                addr(1) = &H1F87 '8071
                addr(2) = &H1F88 '8072

                ascore(0) = &H1F89 '8073
                ascore(1) = &H1F8A '8074
                ascore(2) = &H1F8B '8075
                ascore(3) = &H1F8C '8076
                ascore(4) = &H1F8D '8077
                ascore(5) = &H1F8E '8078
            End If

            If k = 27 Then
                sprefix = "22) "

                addr(0) = &H1F8F '8079
                addr(1) = &H1F90 '8080
                addr(2) = &H1F91 '8081

                ascore(0) = &H1F92 '8082
                ascore(1) = &H1F93 '8083
                ascore(2) = &H1F94 '8084
                ascore(3) = &H1F95 '8085
                ascore(4) = &H1F96 '8086
                ascore(5) = &H1F97 '8087
            End If


            If k = 28 Then
                sprefix = "23) "

                addr(0) = &H1F98 '8088
                addr(1) = &H1F99 '8089
                addr(2) = &H1F9A '8090

                ascore(0) = &H1F9B '8091
                ascore(1) = &H1F9C '8092
                ascore(2) = &H1F9D '8093
                ascore(3) = &H1F9E '8094
                ascore(4) = &H1F9F '8095
                ascore(5) = &H1FA0 '8096
            End If

            If k = 29 Then
                sprefix = "24) "

                addr(0) = &H1FA1 '8097
                addr(1) = &H1FA2 '8098
                addr(2) = &H1FA3 '8099

                ascore(0) = &H1FA4 '8100
                ascore(1) = &H1FA5 '8101
                ascore(2) = &H1FA6 '8102
                ascore(3) = &H1FA7 '8103
                ascore(4) = &H1FA8 '8104
                ascore(5) = &H1FA9 '8105
            End If

            If k = 30 Then
                sprefix = "25) "

                addr(0) = &H1FAA '8106
                addr(1) = &H1FAB '8107
                addr(2) = &H1FAC '8108

                ascore(0) = &H1FAD '8109
                ascore(1) = &H1FAE '8110
                ascore(2) = &H1FAF '8111
                ascore(3) = &H1FB0 '8112
                ascore(4) = &H1FB1 '8113
                ascore(5) = &H1FB2 '8114
            End If

            If k = 31 Then
                sprefix = "26) "

                addr(0) = &H1FB3 '8115
                addr(1) = &H1FB4 '8116
                addr(2) = &H1FB5 '8117

                ascore(0) = &H1FB6 '8118
                ascore(1) = &H1FB7 '8119
                ascore(2) = &H1FB8 '8120
                ascore(3) = &H1FB9 '8121
                ascore(4) = &H1FBA '8122
                ascore(5) = &H1FBB '8123
            End If

            If k = 32 Then
                sprefix = "27) "

                addr(0) = &H1FBC '8124
                addr(1) = &H1FBD '8125
                addr(2) = &H1FBE '8126

                ascore(0) = &H1FBF '8127
                ascore(1) = &H1FC0 '8128
                ascore(2) = &H1FC1 '8129
                ascore(3) = &H1FC2 '8130
                ascore(4) = &H1FC3 '8131
                ascore(5) = &H1FC4 '8132
            End If

            If k = 33 Then
                sprefix = "28) "

                addr(0) = &H1FC5 '8133
                addr(1) = &H1FC6 '8134
                addr(2) = &H1FC7 '8135

                ascore(0) = &H1FC8 '8136
                ascore(1) = &H1FC9 '8137
                ascore(2) = &H1FCA '8138
                ascore(3) = &H1FCB '8139
                ascore(4) = &H1FCC '8140
                ascore(5) = &H1FCD '8141
            End If

            If k = 34 Then
                sprefix = "29) "

                addr(0) = &H1FCE '8142
                addr(1) = &H1FCF '8143
                addr(2) = &H1FD0 '8144

                ascore(0) = &H1FD1 '8145
                ascore(1) = &H1FD2 '8146
                ascore(2) = &H1FD3 '8147
                ascore(3) = &H1FD4 '8148
                ascore(4) = &H1FD5 '8149
                ascore(5) = &H1FD6 '8150
            End If

            If k = 35 Then
                sprefix = "30) "

                addr(0) = &H1FD7 '8151
                addr(1) = &H1FD8 '8152
                addr(2) = &H1FD9 '8153

                ascore(0) = &H1FDA '8154
                ascore(1) = &H1FDB '8155
                ascore(2) = &H1FDC '8156
                ascore(3) = &H1FDD '8157
                ascore(4) = &H1FDE '8158
                ascore(5) = &H1FDF '8159
            End If


            ' Each FileGet fills one Byte variable from the given position of file number 1. The
            ' three initials are read first, then the six score bytes, at whatever positions the
            ' matching If block left in addr and ascore.
            FileGet(1, aname(0), addr(0))
            FileGet(1, aname(1), addr(1))
            FileGet(1, aname(2), addr(2))

            FileGet(1, vscore(0), ascore(0))
            FileGet(1, vscore(1), ascore(1))
            FileGet(1, vscore(2), ascore(2))
            FileGet(1, vscore(3), ascore(3))
            FileGet(1, vscore(4), ascore(4))
            FileGet(1, vscore(5), ascore(5))

            ' Each initial byte is used directly as a character code.
            ename = Chr(aname(0)) & Chr(aname(1)) & Chr(aname(2))
            ' Pass k = 0 prints the initials with a fixed text and does no score formatting, and
            ' it is not subject to the blank-initials skip.
            If k = 0 Then
                Console.WriteLine(ename & "   " & "320Gb")
            Else
                ' A record with blank initials is left out of the listing. Later records keep
                ' their prefixes, because each prefix is fixed by k and not by how many lines were
                ' printed.
                If ename = "   " Then Continue For
                ' Each byte is read as two decimal digits. Hex gives its hexadecimal text, the
                ' text is converted back to a number, and the number is scaled by its place. Bytes
                ' 01 23 45 67 89 00 (hex) give 1·10^10 + 23·10^8 + 45·10^6 + 67·10^4 + 89·100 + 0
                ' = 12345678900, which FormatNumber with no decimals shows as 12,345,678,900 under
                ' comma grouping.
                FName = FormatNumber(Hex(vscore(0)) * 10000000000.0 + Hex(vscore(1)) * 100000000 _
                   + Hex(vscore(2)) * 1000000 + Hex(vscore(3)) * 10000 + Hex(vscore(4)) * 100 + Hex(vscore(5)), 0)

                ' Left padding to at least 15 characters right-aligns the scores. 12,345,678,900
                ' is 14 characters and gets one space. The largest twelve-digit score with three
                ' separators is already 15 characters and gets none.
                While Len(FName) <= 14
                    FName = " " & FName
                End While

                ' Line layout: prefix, three initials, three spaces, then the padded score.
                Console.WriteLine(sprefix & ename & "   " & FName)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Prints four highest-score entries from a layout that stores all initials together and all
    ''' scores together. Initials take three bytes per entry from 1030, and scores take four bytes
    ''' per entry from 1057. Initials are stored as offsets rather than character codes, and each
    ''' score holds eight packed-decimal digits.
    ''' </summary>
    Public Sub black100()
        Dim ename As String
        Dim addr(2) As Integer
        Dim aname(2) As Byte
        ' Four score positions and bytes here, against six in the other routines, so the score has
        ' eight digits instead of twelve.
        Dim ascore(3) As Integer
        Dim vscore(3) As Byte
        Dim sprefix As String
        Dim FName As String

        sprefix = ""
        For k = 0 To 3
            If k = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                sprefix = "1) "
                ' Entry k's initials start at 1030 + 3k and its score at 1057 + 4k. For k = 3 that
                ' gives 1039 and 1069, the positions in the last block.
                addr(0) = &H406 '1030
                addr(1) = &H407 '1031
                addr(2) = &H408 '1032

                ascore(0) = &H421 '1057
                ascore(1) = &H422 '1058
                ascore(2) = &H423 '1059
                ascore(3) = &H424 '1060
            End If

            If k = 1 Then
                sprefix = "2) "
                addr(0) = &H409 '1033
                addr(1) = &H40A '1034
                addr(2) = &H40B '1035

                ascore(0) = &H425 '1061
                ascore(1) = &H426 '1062
                ascore(2) = &H427 '1063
                ascore(3) = &H428 '1064
            End If

            If k = 2 Then
                sprefix = "3) "
                addr(0) = &H40C '1036
                addr(1) = &H40D '1037
                addr(2) = &H40E '1038

                ascore(0) = &H429 '1065
                ascore(1) = &H42A '1066
                ascore(2) = &H42B '1067
                ascore(3) = &H42C '1068

            End If

            If k = 3 Then
                sprefix = "4) "
                addr(0) = &H40F '1039
                addr(1) = &H410 '1040
                addr(2) = &H411 '1041

                ascore(0) = &H42D '1069
                ascore(1) = &H42E '1070
                ascore(2) = &H42F '1071
                ascore(3) = &H430 '1072
            End If

            ' Initials are read before scores, as in the other routines. The bytes are decoded
            ' afterwards, in place, in aname.
            FileGet(1, aname(0), addr(0))
            FileGet(1, aname(1), addr(1))
            FileGet(1, aname(2), addr(2))

            FileGet(1, vscore(0), ascore(0))
            FileGet(1, vscore(1), ascore(1))
            FileGet(1, vscore(2), ascore(2))
            FileGet(1, vscore(3), ascore(3))

            ' Turns each stored initial into a character code in place. A byte equal to the code
            ' of the letter O stands for a blank. Any other byte is an offset added to the code of
            ' the digit 0, so a stored 17 becomes 65 (the letter A) and a stored 1 becomes the
            ' digit 1.
            For z = 0 To 2
                If aname(z) = Asc("O") Then
                    aname(z) = Asc(" ")
                Else
                    aname(z) = aname(z) + Asc("0")
                End If
            Next

            ' Four bytes give eight digits with place values 10^6, 10^4, 100 and 1. Bytes 00 12 34
            ' 56 (hex) give 0 + 12·10^4 + 34·100 + 56 = 123456, shown as 123,456 under comma
            ' grouping.
            FName = FormatNumber(Hex(vscore(0)) * 1000000.0 + Hex(vscore(1)) * 10000 _
                + Hex(vscore(2)) * 100 + Hex(vscore(3)), 0)
            ' The name is built only after the decoding loop above, so it holds the converted
            ' character codes.
            ename = Chr(aname(0)) & Chr(aname(1)) & Chr(aname(2))


            ' Pads to at least 10 characters, the length of the largest eight-digit score with two
            ' separators, 99,999,999, so the scores right-align.
            While Len(FName) <= 9
                FName = " " & FName
            End While

            ' There is no blank-initials check here, so all four entries are printed even when
            ' their initials decode to spaces.
            Console.WriteLine(sprefix & ename & "   " & FName)
        Next

    End Sub

    ''' <summary>
    ''' Prints a grand champion, four highest scores and three single records. Passes k = 0 to 4 use
    ''' the nine-byte layout of three initials and six packed-decimal score bytes. Pass k = 5 prints
    ''' initials only, and passes k = 6 and 7 print initials with one score byte shown as a plain
    ''' binary count.
    ''' </summary>
    Public Sub corv_21()
        Dim ename As String
        Dim addr(2) As Integer
        Dim aname(2) As Byte
        Dim ascore(5) As Integer
        Dim vscore(5) As Byte
        Dim sprefix As String
        Dim FName As String

        sprefix = ""
        For k = 0 To 7
            ' The grand champion record here is at 7494, with its score bytes from 7497; it is
            ' printed first, before the highest-score section.
            If k = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                sprefix = ""
                addr(0) = &H1D46 '7494
                addr(1) = &H1D47 '7495
                addr(2) = &H1D48 '7496
                ascore(0) = &H1D49 '7497
                ascore(1) = &H1D4A '7498
                ascore(2) = &H1D4B '7499
                ascore(3) = &H1D4C '7500
                ascore(4) = &H1D4D '7501
                ascore(5) = &H1D4E '7502

            End If

            If k = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                sprefix = "#1 "
                ' Rank n of the highest scores starts at 7456 + 9 × (n − 1), so rank 4 starts at
                ' 7483. The prefix style here is "#n ".
                addr(0) = &H1D20 '7456
                addr(1) = &H1D21 '7457
                addr(2) = &H1D22 '7458
                ascore(0) = &H1D23 '7459
                ascore(1) = &H1D24 '7460
                ascore(2) = &H1D25 '7461
                ascore(3) = &H1D26 '7462
                ascore(4) = &H1D27 '7463
                ascore(5) = &H1D28 '7464
            End If

            If k = 2 Then
                sprefix = "#2 "
                addr(0) = &H1D29 '7465
                addr(1) = &H1D2A '7466
                addr(2) = &H1D2B '7467
                ascore(0) = &H1D2C '7468
                ascore(1) = &H1D2D '7469
                ascore(2) = &H1D2E '7470
                ascore(3) = &H1D2F '7471
                ascore(4) = &H1D30 '7472
                ascore(5) = &H1D31 '7473
            End If

            If k = 3 Then
                sprefix = "#3 "
                addr(0) = &H1D32 '7474
                addr(1) = &H1D33 '7475
                addr(2) = &H1D34 '7476
                ascore(0) = &H1D35 '7477
                ascore(1) = &H1D36 '7478
                ascore(2) = &H1D37 '7479
                ascore(3) = &H1D38 '7480
                ascore(4) = &H1D39 '7481
                ascore(5) = &H1D3A '7482
            End If

            If k = 4 Then
                sprefix = "#4 "

                addr(0) = &H1D3B '7483
                addr(1) = &H1D3C '7484
                addr(2) = &H1D3D '7485
                ascore(0) = &H1D3E '7486
                ascore(1) = &H1D3F '7487
                ascore(2) = &H1D40 '7488
                ascore(3) = &H1D41 '7489
                ascore(4) = &H1D42 '7490
                ascore(5) = &H1D43 '7491
            End If

            ' Only the initials positions change on this pass. The six score reads below still
            ' run, at the positions kept from pass k = 4, and the printing code does not use their
            ' bytes on this pass.
            If k = 5 Then
                Console.WriteLine()
                Console.WriteLine("FUTURE CAR CHAMP")
                sprefix = ""
                addr(0) = &H1F85 '8069   futurecar initials
                addr(1) = &H1F86 '8070
                addr(2) = &H1F87 '8071
            End If

            If k = 6 Then
                Console.WriteLine()
                Console.WriteLine("WORLD SPEED RECORD")
                sprefix = ""
                addr(0) = &H1F90 '8080   WW speed initials / score
                addr(1) = &H1F91 '8081
                addr(2) = &H1F92 '8082
                ' Only the first score position is set, because this record prints a single byte.
                ' Score positions 1 to 5 keep the values from pass k = 4.
                ascore(0) = &H1FAC '8108
            End If

            If k = 7 Then
                Console.WriteLine()
                Console.WriteLine("CORNERING RECORD")
                sprefix = ""

                addr(0) = &H1F9B '8091   WW cornering initials/score
                addr(1) = &H1F9C '8092
                addr(2) = &H1F9D '8093
                ' The cornering count sits right after the speed count, at 8109 against 8108.
                ascore(0) = &H1FAD '8109
            End If

            ' As in the other routines, initials are read first and then all six score bytes, on
            ' every pass including those that print no score.
            FileGet(1, aname(0), addr(0))
            FileGet(1, aname(1), addr(1))
            FileGet(1, aname(2), addr(2))

            FileGet(1, vscore(0), ascore(0))
            FileGet(1, vscore(1), ascore(1))
            FileGet(1, vscore(2), ascore(2))
            FileGet(1, vscore(3), ascore(3))
            FileGet(1, vscore(4), ascore(4))
            FileGet(1, vscore(5), ascore(5))

            ename = Chr(aname(0)) & Chr(aname(1)) & Chr(aname(2))
            ' Pass k = 5 prints the initials alone, with no prefix or score.
            If k = 5 Then
                Console.WriteLine(ename)
            End If
            ' For these two records, vscore(0) is joined as an ordinary decimal number without the
            ' packed-decimal step, so a stored byte of hex 12 prints as 18 LOOPS.
            If k = 6 Or k = 7 Then Console.WriteLine(ename & "   " & vscore(0) & " LOOPS")
            ' Only the grand champion and the four ranks use the twelve-digit score format. Blank
            ' initials are not skipped here.
            If k = 0 Or k = 1 Or k = 2 Or k = 3 Or k = 4 Then

                ' Same packed-decimal conversion as in the first routine: each byte's hexadecimal
                ' text gives two digits, scaled from 10^10 down to 1.
                FName = FormatNumber(Hex(vscore(0)) * 10000000000.0 + Hex(vscore(1)) * 100000000 _
                  + Hex(vscore(2)) * 1000000 + Hex(vscore(3)) * 10000 + Hex(vscore(4)) * 100 + Hex(vscore(5)), 0)

                ' Pads to 15 characters, the width of a full twelve-digit score with separators,
                ' so the five score lines right-align.
                While Len(FName) <= 14
                    FName = " " & FName
                End While

                Console.WriteLine(sprefix & ename & "   " & FName)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Runs the same passes and printing as the routine above, at different positions. Highest
    ''' scores start at 7476 + 9 × (n − 1), the grand champion at 7514, the future-car initials at
    ''' 8095, the speed and cornering initials at 8106 and 8117, and their one-byte counts at 8134
    ''' and 8135.
    ''' </summary>
    Public Sub corv_lx1()
        Dim ename As String
        Dim addr(2) As Integer
        Dim aname(2) As Byte
        Dim ascore(5) As Integer
        Dim vscore(5) As Byte
        Dim sprefix As String
        Dim FName As String

        sprefix = ""
        ' Passes k = 0 to 4 are scored records, k = 5 is initials only, and k = 6 and 7 are
        ' one-byte counts, matching the printing branches below.
        For k = 0 To 7
            If k = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                sprefix = ""
                ' Grand champion initials at 7514, with the six score bytes immediately after,
                ' from 7517.
                addr(0) = &H1D5A '7514   Grand champion initials
                addr(1) = &H1D5B '7515
                addr(2) = &H1D5C '7516
                ascore(0) = &H1D5D '7517
                ascore(1) = &H1D5E '7518
                ascore(2) = &H1D5F '7519
                ascore(3) = &H1D60 '7520
                ascore(4) = &H1D61 '7521
                ascore(5) = &H1D62 '7522

            End If

            If k = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                ' Rank n starts at 7476 + 9 × (n − 1); rank 4 starts at 7503 and its last score
                ' byte is 7511.
                sprefix = "#1 "
                addr(0) = &H1D34 '7476
                addr(1) = &H1D35 '7477
                addr(2) = &H1D36 '7478
                ascore(0) = &H1D37 '7479
                ascore(1) = &H1D38 '7480
                ascore(2) = &H1D39 '7481
                ascore(3) = &H1D3A '7482
                ascore(4) = &H1D3B '7483
                ascore(5) = &H1D3C '7484
            End If

            If k = 2 Then
                sprefix = "#2 "
                addr(0) = &H1D3D '7485
                addr(1) = &H1D3E '7486
                addr(2) = &H1D3F '7487
                ascore(0) = &H1D40 '7488
                ascore(1) = &H1D41 '7489
                ascore(2) = &H1D42 '7490
                ascore(3) = &H1D43 '7491
                ascore(4) = &H1D44 '7492
                ascore(5) = &H1D45 '7493
            End If

            If k = 3 Then
                sprefix = "#3 "
                addr(0) = &H1D46 '7494
                addr(1) = &H1D47 '7495
                addr(2) = &H1D48 '7496
                ascore(0) = &H1D49 '7497
                ascore(1) = &H1D4A '7498
                ascore(2) = &H1D4B '7499
                ascore(3) = &H1D4C '7500
                ascore(4) = &H1D4D '7501
                ascore(5) = &H1D4E '7502
            End If

            If k = 4 Then
                sprefix = "#4 "
                addr(0) = &H1D4F '7503
                addr(1) = &H1D50 '7504
                addr(2) = &H1D51 '7505
                ascore(0) = &H1D52 '7506
                ascore(1) = &H1D53 '7507
                ascore(2) = &H1D54 '7508
                ascore(3) = &H1D55 '7509
                ascore(4) = &H1D56 '7510
                ascore(5) = &H1D57 '7511

            End If
            ' The six score reads still run on this pass, at the positions left from pass k = 4,
            ' and only the initials are printed.
            If k = 5 Then
                Console.WriteLine()
                Console.WriteLine("FUTURE CAR CHAMP")
                sprefix = ""
                addr(0) = &H1F9F '8095   futurecar initials
                addr(1) = &H1FA0 '8096
                addr(2) = &H1FA1 '8097
            End If

            If k = 6 Then
                Console.WriteLine()
                Console.WriteLine("WORLD SPEED RECORD")
                sprefix = ""
                addr(0) = &H1FAA '8106   WW speed initials / score
                addr(1) = &H1FAB '8107
                addr(2) = &H1FAC '8108
                ' One count byte for this record. The remaining score positions keep their pass k
                ' = 4 values.
                ascore(0) = &H1FC6 '8134
            End If

            If k = 7 Then
                Console.WriteLine()
                Console.WriteLine("CORNERING RECORD")
                sprefix = ""

                addr(0) = &H1FB5 '8117   WW cornering initials/score
                addr(1) = &H1FB6 '8118
                addr(2) = &H1FB7 '8119
                ' The cornering count is the byte right after the speed count, at 8135.
                ascore(0) = &H1FC7 '8135
            End If

            ' Reads initials, then the six score bytes, from file number 1 at the positions set
            ' for this pass.
            FileGet(1, aname(0), addr(0))
            FileGet(1, aname(1), addr(1))
            FileGet(1, aname(2), addr(2))

            FileGet(1, vscore(0), ascore(0))
            FileGet(1, vscore(1), ascore(1))
            FileGet(1, vscore(2), ascore(2))
            FileGet(1, vscore(3), ascore(3))
            FileGet(1, vscore(4), ascore(4))
            FileGet(1, vscore(5), ascore(5))

            ename = Chr(aname(0)) & Chr(aname(1)) & Chr(aname(2))
            If k = 5 Then
                Console.WriteLine(ename)
            End If
            ' Count records print the raw byte value in decimal, not packed decimal.
            If k = 6 Or k = 7 Then Console.WriteLine(ename & "   " & vscore(0) & " LOOPS")
            If k = 0 Or k = 1 Or k = 2 Or k = 3 Or k = 4 Then

                ' Twelve packed-decimal digits, most significant byte first; for example, bytes 00
                ' 00 00 12 50 00 (hex) give 12·10^4 + 50·100 = 125000, shown as 125,000.
                FName = FormatNumber(Hex(vscore(0)) * 10000000000.0 + Hex(vscore(1)) * 100000000 _
                  + Hex(vscore(2)) * 1000000 + Hex(vscore(3)) * 10000 + Hex(vscore(4)) * 100 + Hex(vscore(5)), 0)

                ' Right-aligns to at least 15 characters, like the other twelve-digit tables, so
                ' the five score lines form one column.
                While Len(FName) <= 14
                    FName = " " & FName
                End While

                Console.WriteLine(sprefix & ename & "   " & FName)
            End If
        Next

    End Sub

End Module
