''' <summary>
''' Runs one frame's collision pass, skipped entirely while vFade is positive: shots against
''' enemies, then fighter against enemies, fighter against enemy bullets and fighter against items,
''' in that order. Every check uses IsHit's axis-aligned box test and passes each hit to the damage,
''' erase or pickup routines. The three fighter checks each stop at their first hit, so at most one
''' enemy, one bullet and one item can touch the fighter per call.
''' </summary>
Module HitCheckModule
    Public Sub HitCheckMain()
        If vFade > 0 Then Exit Sub
        HitCheckStE()
        HitCheckPtE()
        HitCheckPtB()
        HitCheckPtI()
    End Sub
    Public Sub HitCheckStE()
        For id = 0 To (SHOTS_MAX - 1)
            If oShot(id) IsNot Nothing Then
                For i = 0 To (ENEMIES_MAX - 1)
                    If oEnemy(i) IsNot Nothing Then
                        If IsHit(oShot(id), oEnemy(i)) = DTRUE Then
                            EnemyDamage(i, 1)
                            ShotErase(id)
                            ' Exit For leaves only the enemy loop, so a shot is erased after its
                            ' first hit and damages at most one enemy, while the outer loop goes
                            ' on to the next shot.
                            Exit For
                        End If
                    End If
                Next i
            End If
        Next id
    End Sub
    Public Sub HitCheckPtE()
        For i = 0 To (ENEMIES_MAX - 1)
            If oEnemy(i) IsNot Nothing AndAlso oFighter IsNot Nothing AndAlso oFighter.IsInvinsible = DFALSE Then
                If IsHit(oFighter, oEnemy(i)) = DTRUE Then
                    ' Touching an enemy deals 99 damage against 1 for a bullet, and only the first
                    ' overlapping enemy in slot order counts.
                    FighterDamage(99)
                    Exit Sub
                End If
            End If
        Next i
    End Sub
    Public Sub HitCheckPtB()
        For i = 0 To (BALLETS_MAX - 1)
            If oBallet(i) IsNot Nothing AndAlso oFighter IsNot Nothing AndAlso oFighter.IsInvinsible = DFALSE Then
                If IsHit(oFighter, oBallet(i)) = DTRUE Then
                    FighterDamage(1)
                    BalletErase(i)
                    Exit Sub
                End If
            End If
        Next i
    End Sub
    Public Sub HitCheckPtI()
        For i = 0 To (ITEMS_MAX - 1)
            ' Unlike enemies and bullets, items are collected even while the fighter is
            ' invincible.
            If oItem(i) IsNot Nothing AndAlso oFighter IsNot Nothing Then
                If IsHit(oFighter, oItem(i)) = DTRUE Then
                    GetItem(oItem(i).Kind)
                    ItemErase(i)
                    Exit Sub
                End If
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Returns DTRUE when the two boxes overlap, otherwise DFALSE.
    ''' </summary>
    Public Function IsHit(pObj1 As Sprite, pObj2 As Sprite) As Integer
        Dim vLocate1 As Locate, vLocate2 As Locate
        With pObj1
            vLocate1.X1 = .X : vLocate1.Y1 = .Y : vLocate1.X2 = .X + .Width : vLocate1.Y2 = .Y + .Height
        End With
        With pObj2
            vLocate2.X1 = .X : vLocate2.Y1 = .Y : vLocate2.X2 = .X + .Width : vLocate2.Y2 = .Y + .Height
        End With
        ' Strict comparisons mean boxes that only share an edge do not hit: box 1 at X 0 with
        ' width 10 has X2 10, box 2 starts at X 10, and 10 > 10 fails.
        If vLocate1.X1 < vLocate2.X2 And vLocate1.Y1 < vLocate2.Y2 And vLocate1.X2 > vLocate2.X1 And vLocate1.Y2 > vLocate2.Y1 Then
            Return DTRUE
        End If
        Return DFALSE
    End Function
End Module
