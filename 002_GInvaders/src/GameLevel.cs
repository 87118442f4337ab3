using System.Collections;

namespace GInvaders
{
    /// <summary>
    /// One level of a galaxy: its attack waves, which all run at once. The level is complete when
    /// every wave is destroyed.
    /// </summary>
    public class GameLevel
    {
        public ArrayList Waves = new ArrayList();

        /// <summary>Puts every wave's aliens back at the start of their scripts.</summary>
        public void ResetLevel()
        {
            foreach (AttackWave wave in Waves)
            {
                wave.ResetWave();
            }
        }

        public bool LevelComplete()
        {
            foreach (AttackWave wave in Waves)
            {
                if (!wave.WaveDestroyed()) return false;
            }
            return true;
        }

        /// <summary>
        /// The first wave that the missile hits answers, with AttackWave.CheckForHitScore's values;
        /// 0 when no wave is hit.
        /// </summary>
        public int CheckForHitScore(MissileSprite missile)
        {
            foreach (AttackWave wave in Waves)
            {
                int value = wave.CheckForHitScore(missile);
                if (value != 0) return value;
            }
            return 0;
        }

        /// <summary>
        /// Every wave checks the ship and the helper, which also hands each alien the form it fires
        /// through. True when anything collided.
        /// </summary>
        public bool CheckForShipCollide(ShipSprite ship, HelperSprite helper, frmMain frmMother)
        {
            bool collided = false;
            foreach (AttackWave wave in Waves)
            {
                if (wave.CheckForShipCollide(ship, frmMother)) collided = true;
                if (helper != null && wave.CheckForHelperCollide(helper, frmMother)) collided = true;
            }
            return collided;
        }

        /// <summary>A bomb's blast reaches every visible alien of the level.</summary>
        public void CheckForBomb(int damage)
        {
            foreach (AttackWave wave in Waves)
            {
                wave.CheckForBomb(damage);
            }
        }
    }
}
