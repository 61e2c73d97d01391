<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test a job of ../shared/JOBS.md, then the rules that the jobs rest on.
''' </summary>
Public Class JobTests

    Private Shared Function XDo(ByVal pArgs As String) As String()
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", pArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim vOut As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return vOut.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    ' Waits for a new window of that title, as a player would, and holds a key in it.
    Private Shared Sub PressIn(ByVal pTitle As String, ByVal pKey As String, ByVal pBefore() As String)
        For vTry As Integer = 1 To 100
            For Each w As String In XDo("search --onlyvisible --name .").Except(pBefore)
                If XDo("getwindowname " & w).FirstOrDefault() = pTitle Then
                    XDo($"windowfocus {w} sleep 0.5 keydown {pKey} sleep 0.5 keyup {pKey}")
                    Exit Sub
                End If
            Next
            Threading.Thread.Sleep(200)
        Next
    End Sub

    ' Jobs 1, 3 and 11: the dialog's window button opens the game window, and Esc ends the program.
    <Fact>
    Sub PlayerStartsInAWindowAndQuitsWithEsc()
        Play.Start()
        Dim vBefore() As String = XDo("search --name .")
        Using p As Process = Process.Start(New ProcessStartInfo("mono", "OneSute.exe") With {
                .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False})
            Try
                PressIn("スタートアップ", "space", vBefore)
                PressIn("OneSute", "Escape", vBefore)
                Assert.True(p.WaitForExit(15000))
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    ' Job 1: the dialog reads onesute.ini when it is there, else takes the defaults.
    <Fact>
    Sub StartupDialogReadsIniElseDefaults()
        Play.Start()
        File.Delete("onesute.ini")
        sConfig = New ConfigInfo With {.ShowFPS = 1, .Bomb = 5}
        Using f As New Form1
            f.Show()
        End Using
        Assert.Equal(New ConfigInfo With {.Bomb = 1}, sConfig)
        File.WriteAllLines("onesute.ini", {"1", "1", "0", "2", "3"})
        Using f As New Form1
            f.Show()
        End Using
        Assert.Equal(New ConfigInfo With {.ShowHit = 1, .ShowFPS = 1, .Shot = 2, .Bomb = 3}, sConfig)
        File.Delete("onesute.ini")
    End Sub

    ' Job 2: OK keeps the choices and writes them; shown again it shows them; cancel keeps both.
    <Fact>
    Sub SettingsDialogOkWritesIniAndCancelKeepsIt()
        Play.Start()
        sConfig = New ConfigInfo With {.Bomb = 1}
        Using f As New frmConfig
            f.Show()
            Assert.Equal(1, f.cmbBomb.SelectedIndex)
            f.chkShowHit.Checked = True
            f.cmbShot.SelectedIndex = 2
            f.btnOK.PerformClick()
            f.Hide()
            f.Show()
            Assert.True(f.chkShowHit.Checked)
            f.chkShowFPS.Checked = True
            f.btnCancel.PerformClick()
        End Using
        Assert.Equal({"1", "0", "0", "2", "1"}, File.ReadAllLines("onesute.ini"))
        sConfig = Nothing
        ReadIni()
        Assert.Equal(New ConfigInfo With {.ShowHit = 1, .Shot = 2, .Bomb = 1}, sConfig)
        File.Delete("onesute.ini")
        Assert.Equal(0, IniExists("onesute.ini"))
    End Sub

    ' Job 4: Start on the title opens the difficulty menu.
    <Fact>
    Sub TitleStartOpensDifficultyMenu()
        Play.Start()
        Func = 100
        Title()
        Assert.Equal(100, Func)
        Press(Keys.Space)
        Title()
        Release(Keys.Space)
        Assert.Equal(200, Func)
    End Sub

    ' Job 5: a held Up moves once and wraps from Easy to Hard, Down wraps back; Z starts that one.
    <Fact>
    Sub MenuWrapsAndTriggerZeroStartsThatDifficulty()
        Play.Start()
        SelectInit()
        Press(Keys.Up)
        SelectMain()
        SelectMain()
        Release(Keys.Up)
        Press(Keys.Z)
        SelectMain()
        Release(Keys.Z)
        Assert.Equal(2, vStage)
        Assert.Equal(250, Func)
        Press(Keys.Down)
        SelectMain()
        Release(Keys.Down)
        Press(Keys.Z)
        SelectMain()
        Release(Keys.Z)
        Assert.Equal(0, vStage)
    End Sub

    ' Job 6: the ship stops at the field's edge, fires while Z is held, and the first wave comes.
    <Fact>
    Sub PlayShipMovesAndFiresAndTheFirstWaveComes()
        NewGame(1)
        Press(Keys.Left)
        Press(Keys.Z)
        Frames(60)
        Release(Keys.Left)
        Release(Keys.Z)
        Assert.Equal(160, oFighter.X)
        Assert.InRange(Count(oShot), 5, 10)
        Assert.Equal(0, Count(oEnemy))
        ShotClear()
        vGameTime = 249
        Frames(12)
        Assert.Equal(1, Count(oEnemy))
        ' A second spawner, in the next slot, pops beside the wave's.
        PoperMake(300, 0, 0, 0, 1)
        Frames(10)
        Assert.Equal(3, Count(oEnemy))
        Assert.Null(oPoper(1))
    End Sub

    ' Job 7: a bullet costs a shield mark, and the blinking ship is passed over.
    <Fact>
    Sub BulletCostsShieldThenTheShipIsPassedOver()
        NewGame(2)
        sConfig.AutoBomb = 1
        ' A bullet right of the core, not over it, misses; one over the core from its top-left hits.
        BalletMake(oFighter.X + 24, oFighter.Y + 8, 0, 0)
        HitCheckMain()
        Assert.Equal(3, oFighter.HP)
        BalletClear()
        BalletMake(oFighter.X, oFighter.Y, 0, 0)
        HitCheckMain()
        Assert.Equal(2, oFighter.HP)
        Assert.Equal(1, oFighter.IsInvinsible)
        Assert.Equal(0, BalletExists(0))
        BalletMake(oFighter.X + 8, oFighter.Y + 8, 0, 0)
        HitCheckMain()
        Assert.Equal(2, oFighter.HP)
    End Sub

    ' Job 8: the last shield mark, the explosion and the fade lead to game over, then the title.
    <Fact>
    Sub LastShieldEndsInGameOverThenTitle()
        NewGame(0)
        HitProcessP(3)
        Assert.Null(oFighter)
        Frames(400)
        Assert.Equal(500, Func)
        Press(Keys.Z)
        GameOver()
        Release(Keys.Z)
        Assert.Equal(100, Func)
    End Sub

    ' Job 9: the boss of the difficulty comes once; destroyed, it leads to the clear screen.
    <Fact>
    Sub BossComesOnceAndItsEndLeadsToClearWithBonus()
        NewGame(1)
        Dim vFighter As Fighter = oFighter
        oFighter = Nothing
        vGameTime = 5090
        Frames(300)
        Dim vBoss() As Enemy = oEnemy.Where(Function(o) o IsNot Nothing AndAlso o.IsBoss = 1).ToArray()
        Assert.Single(vBoss)
        Assert.Equal(hEnemy(11), vBoss(0).Handle)
        oFighter = vFighter
        BalletClear()
        HitProcessEnemy(Array.IndexOf(oEnemy, vBoss(0)), 1000)
        Frames(400)
        Assert.Equal(400, Func)
        Clear()
        Press(Keys.Space)
        Clear()
        Release(Keys.Space)
        Title()
        Assert.Equal(100, Func)
        Assert.Equal(30000 + 3 * 5000 + 2 * 5000, vScore)
        Assert.Equal(vScore, vHiScore)
    End Sub

    ' Job 10: the frame timer holds the loop to 60 frames a second and measures it.
    <Fact>
    Sub FrameTimerHoldsAndMeasuresTheRate()
        Dim oFPS As New FPSControl.FPSCtrl(60, 10)
        Dim vWatch As Stopwatch = Stopwatch.StartNew()
        For i As Integer = 1 To 21
            oFPS.Update()
            oFPS.Wait()
        Next
        Assert.InRange(oFPS.FPS, 50, 61)
        Assert.InRange(vWatch.ElapsedMilliseconds, 330, 450)
    End Sub

    ' A shot hits an enemy once for each point of its shield; the kill scores and explodes.
    <Fact>
    Sub ShotsDestroyAnEnemyForItsScore()
        NewGame(0)
        EnemyMake(1, 300, 100, 0)
        ShotMake(300, 100)
        HitCheckMain()
        Assert.Equal(1, EnemyExists(0))
        Assert.Equal(0, ShotExists(0))
        ShotMake(300, 100)
        HitCheckMain()
        Assert.Equal(0, EnemyExists(0))
        Assert.Equal(200, vScore)
        Assert.Equal(1, VanishExists(0))
    End Sub

    ' The auto bomb takes a hit on easy and normal, not on hard; with none left the hit gives one.
    <Fact>
    Sub AutoBombWhereTheRulesAllowIt()
        NewGame(1)
        sConfig.AutoBomb = 1
        HitProcessP(1)
        Assert.Equal({3, 1}, {oFighter.HP, oFighter.BOMB})
        NewGame(2)
        sConfig.AutoBomb = 1
        HitProcessP(1)
        Assert.Equal({2, 2}, {oFighter.HP, oFighter.BOMB})
        NewGame(0)
        sConfig.AutoBomb = 1
        oFighter.ThrowBomb(1)
        oFighter.ThrowBomb(1)
        HitProcessP(1)
        Assert.Equal({2, 1}, {oFighter.HP, oFighter.BOMB})
    End Sub

    ' X throws one bomb a press: it clears the bullets and hurts every enemy; with none, nothing.
    <Fact>
    Sub BombClearsBulletsAndHurtsEnemiesWhileBombsLast()
        NewGame(0)
        EnemyMake(0, 300, 100, 0)
        BalletMake(300, 200, 0, 0)
        Press(Keys.X)
        FighterMain()
        FighterMain()
        Release(Keys.X)
        Assert.Equal(1, oFighter.BOMB)
        BombMain()
        Assert.Equal(0, EnemyExists(0))
        Assert.Equal(0, BalletExists(0))
        Assert.Equal(1, oFighter.IsInvinsible)
        oFighter.ThrowBomb(1)
        oFighter.BombTime = 0
        oFighter.ThrowBomb(1)
        Assert.Equal({0, 0}, {oFighter.BOMB, oFighter.BombTime})
    End Sub

    ' The shield item adds a shield mark and the bomb item a bomb.
    <Fact>
    Sub ShieldAndBombItemsArePickedUp()
        NewGame(0)
        oItem(0) = New Item(0, CInt(oFighter.X))
        oItem(0).Y = oFighter.Y
        HitCheckMain()
        oItem(1) = New Item(1, CInt(oFighter.X))
        oItem(1).Y = oFighter.Y
        HitCheckMain()
        Assert.Equal({4, 3}, {oFighter.HP, oFighter.BOMB})
        Assert.Equal(0, Count(oItem))
    End Sub

    ' Bullets and enemies are erased once they have left the field.
    <Fact>
    Sub BulletsAndEnemiesLeavingTheFieldAreErased()
        NewGame(0)
        BalletMake(470, 240, 0, 20)
        EnemyMake(0, 300, 470, 0)
        BalletMain()
        Assert.Equal(0, BalletExists(0))
        For i As Integer = 1 To 5
            EnemyMain()
        Next
        Assert.Equal(1, EnemyExists(0))
        EnemyMain()
        Assert.Equal(0, EnemyExists(0))
    End Sub
End Class
