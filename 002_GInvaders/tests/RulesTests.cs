/*
 * Runs scoring and pick-up rules against a live game started through the shared Game and Forms
 * test helpers, which also reach the form's non-public members by name. Every test starts a new
 * game and then sets the counters in the static Variables class directly, so the very next pick-up
 * or score change reaches a threshold. The tests then assert on the ship, the form's sprite lists
 * and those counters.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Games.Tests;
using Xunit;

namespace GInvaders.Tests
{
    public class RulesTests : IDisposable
    {
        /// <summary>
        /// xUnit makes a new instance for each test and disposes it afterwards, so every form a
        /// test opened is closed before the next test runs.
        /// </summary>
        public void Dispose() { Forms.CloseAll(); }

        /// <summary>Drops a pick-up of the given kind onto the ship and waits until it is taken.</summary>
        private static void PickUp(frmMain main, ShieldSpriteType kind)
        {
            ShipSprite ship = Game.Ship(main);
            Forms.Call(main, "AddShieldWeapon", ship.SpriteRectangle.X, ship.SpriteRectangle.Y, true);
            // The first visible pick-up in the array is taken to be the one just added.
            ShieldWeaponSprite drop = Forms.Get<ShieldWeaponSprite[]>(main, "ShieldWeapon").First(s => s != null && s.State == ShieldSpriteState.visible);
            drop.SType = kind;
            Assert.True(Forms.WaitFor(() =>
            {
                // The drop is put back onto the ship on every poll, so it stays there even if the
                // game moves it between polls.
                drop.SpriteRectangle.Location = ship.SpriteRectangle.Location;
                return drop.State == ShieldSpriteState.invisible;
            }));
        }

        [Fact]
        public void ShieldsRepairWeaponsUpgradeTheTwentyFifthShieldIsAShipAndEveryTenthWeaponAHelper()
        {
            frmMain main = Game.NewGame(Game.Start());
            ShipSprite ship = Game.Ship(main);
            ship.hitCount = 1;
            // At 24 the pick-up below is the 25th shield, so it should clear the hit, add one life
            // and add 10 points.
            Variables.ShieldCount = 24;
            int lives = ship.Lives;
            PickUp(main, ShieldSpriteType.shield);
            Assert.Equal(0, ship.hitCount);
            Assert.Equal(lives + 1, ship.Lives);
            Assert.Equal(10, Variables.Score);

            // At 9 the next weapon pick-up is the 10th, which should give the a2 weapon and a
            // helper ship added to PlayerSprites.
            Variables.WeaponCount = 9;
            PickUp(main, ShieldSpriteType.weapon);
            Assert.Equal(ShipWeaponTypes.a2, ship.SType);
            Assert.True(Variables.IsHelperShip);
            Assert.NotNull(ship.helper);
            Assert.Contains(ship.helper, main.PlayerSprites.Cast<object>());
        }

        [Fact]
        public void EveryFiveHundredPointsGiveOneBombOnce()
        {
            frmMain main = Game.NewGame(Game.Start());
            // 480 + 40 = 520 crosses 500, which gives one bomb. Dropping to 420 and climbing back
            // to 520 crosses 500 again without a second bomb.
            Variables.Score = 480;
            int bombs = Variables.Bombs;
            Forms.Call(main, "UpdateScore", 40);
            Assert.Equal(bombs + 1, Variables.Bombs);
            Forms.Call(main, "UpdateScore", -100);
            Forms.Call(main, "UpdateScore", 100);
            Assert.Equal(520, Variables.Score);
            Assert.Equal(bombs + 1, Variables.Bombs);
            // 520 - 1000 must stop at 0 rather than go negative.
            Forms.Call(main, "UpdateScore", -1000);
            Assert.Equal(0, Variables.Score);
        }

        [Fact]
        public void AnAlienShotHurtsTheShipAndCostsAWeaponLevel()
        {
            frmMain main = Game.NewGame(Game.Start());
            ShipSprite ship = Game.Ship(main);
            ship.WeaponUp();
            // A shot is fired from a 20-pixel strip directly above the ship and as wide as it.
            var above = new System.Drawing.Rectangle(ship.SpriteRectangle.X, ship.SpriteRectangle.Y - 20, ship.SpriteRectangle.Width, 20);
            main.AlienFireIt(above, 1, 1);
            Assert.True(Forms.WaitFor(() => ship.hitCount == 1));
            Assert.Equal(ShipWeaponTypes.a1, ship.SType);
            Assert.Equal(ShipSpriteStates.hit, ship.State);
        }

        [Fact]
        public void ABombHitsEveryVisibleAlien()
        {
            frmMain main = Game.NewGame(Game.Start());
            // At least two aliens must be visible so the bomb is checked against more than one.
            // The snapshot is taken before the bomb because being hit may change their state.
            Assert.True(Forms.WaitFor(() => Game.Aliens(main).Count(a => a.State == AlienSpriteStates.visible) >= 2));
            AlienSprite[] visible = Game.Aliens(main).Where(a => a.State == AlienSpriteStates.visible).ToArray();
            main.CheckForBomb(1);
            Assert.All(visible, a => Assert.Equal(1, a.hitCount));
        }
    }
}
