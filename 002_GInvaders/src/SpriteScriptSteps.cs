using System;
using System.Collections;

namespace GInvaders
{
    /// <summary>
    /// One step of a wave's script. A wave's sprites share its step list, so a step keeps nothing
    /// of a sprite's progress: the sprite holds its current step, its Counter of updates spent in
    /// that step and its exact position in Xfloat and Yfloat.
    /// </summary>
    public abstract class SpriteScriptStep
    {
        /// <summary>Runs the step for one update of the sprite.</summary>
        public abstract void Command(ScriptedSprite sprite);

        /// <summary>The list the step belongs to: the script of the sprite's wave.</summary>
        protected static ArrayList Script(ScriptedSprite sprite)
        {
            return sprite.CurrentAttackWave.ScriptItems;
        }

        /// <summary>Moves the sprite on to the step after this one; after the last step it stays still.</summary>
        protected void Next(ScriptedSprite sprite)
        {
            ArrayList script = Script(sprite);
            int i = script.IndexOf(this) + 1;
            JumpTo(sprite, i < script.Count ? script[i] as SpriteScriptStep : null);
        }

        protected static void JumpTo(ScriptedSprite sprite, SpriteScriptStep step)
        {
            sprite.CurrentSpriteScriptStep = step;
            sprite.Counter = 0;
        }

        /// <summary>On the first update of a moving step, the exact position is taken from the rectangle.</summary>
        protected static void StartMove(ScriptedSprite sprite)
        {
            if (sprite.Counter == 0)
            {
                sprite.Xfloat = sprite.SpriteRectangle.X;
                sprite.Yfloat = sprite.SpriteRectangle.Y;
            }
        }

        protected static void MoveBy(ScriptedSprite sprite, float dx, float dy)
        {
            sprite.Xfloat += dx;
            sprite.Yfloat += dy;
            sprite.SpriteRectangle.X = (int)Math.Round(sprite.Xfloat);
            sprite.SpriteRectangle.Y = (int)Math.Round(sprite.Yfloat);
        }
    }

    /// <summary>Waits the given number of updates.</summary>
    public class SpriteScriptStepPause : SpriteScriptStep
    {
        private readonly int updates;

        public SpriteScriptStepPause(int updates)
        {
            this.updates = updates;
        }

        public override void Command(ScriptedSprite sprite)
        {
            if (++sprite.Counter > updates) Next(sprite);
        }
    }

    /// <summary>Moves by (dx, dy) on each of the given number of updates.</summary>
    public class SpriteScriptStepMove : SpriteScriptStep
    {
        private readonly float dx, dy;
        private readonly int updates;

        public SpriteScriptStepMove(float dx, float dy, int updates)
        {
            this.dx = dx;
            this.dy = dy;
            this.updates = updates;
        }

        public override void Command(ScriptedSprite sprite)
        {
            if (sprite.Counter >= updates)
            {
                Next(sprite);
                return;
            }
            StartMove(sprite);
            MoveBy(sprite, dx, dy);
            if (++sprite.Counter >= updates) Next(sprite);
        }
    }

    /// <summary>Moves in a straight line to (x, y), arriving after the given number of updates.</summary>
    public class SpriteScriptStepMoveTo : SpriteScriptStep
    {
        private readonly float x, y;
        private readonly int updates;

        public SpriteScriptStepMoveTo(float x, float y, int updates)
        {
            this.x = x;
            this.y = y;
            this.updates = updates;
        }

        public override void Command(ScriptedSprite sprite)
        {
            StartMove(sprite);
            int left = updates - sprite.Counter;
            if (left <= 1)
            {
                MoveBy(sprite, x - sprite.Xfloat, y - sprite.Yfloat);
                Next(sprite);
                return;
            }
            MoveBy(sprite, (x - sprite.Xfloat) / left, (y - sprite.Yfloat) / left);
            sprite.Counter++;
        }
    }

    /// <summary>Heads for the ship at the given speed in pixels per update, for the given number of updates.</summary>
    public class SpriteScriptStepChase : SpriteScriptStep
    {
        private readonly float speed;
        private readonly int updates;

        public SpriteScriptStepChase(float speed, int updates)
        {
            this.speed = speed;
            this.updates = updates;
        }

        public override void Command(ScriptedSprite sprite)
        {
            if (sprite.Counter >= updates || ScriptedSprite.ship == null)
            {
                Next(sprite);
                return;
            }
            StartMove(sprite);
            float dx = ScriptedSprite.ship.SpriteRectangle.X + ScriptedSprite.ship.SpriteRectangle.Width / 2f - (sprite.Xfloat + sprite.SpriteRectangle.Width / 2f);
            float dy = ScriptedSprite.ship.SpriteRectangle.Y + ScriptedSprite.ship.SpriteRectangle.Height / 2f - (sprite.Yfloat + sprite.SpriteRectangle.Height / 2f);
            float distance = (float)Math.Sqrt(dx * dx + dy * dy);
            if (distance > speed)
                MoveBy(sprite, dx / distance * speed, dy / distance * speed);
            else
                MoveBy(sprite, dx, dy);
            if (++sprite.Counter >= updates) Next(sprite);
        }
    }

    /// <summary>A point that a Goto of the same name jumps to.</summary>
    public class SpriteScriptStepLabel : SpriteScriptStep
    {
        public readonly string Name;

        public SpriteScriptStepLabel(string name)
        {
            Name = name;
        }

        public override void Command(ScriptedSprite sprite)
        {
            Next(sprite);
        }
    }

    /// <summary>Jumps to the label of the given name (the names must match exactly).</summary>
    public class SpriteScriptStepGoto : SpriteScriptStep
    {
        private readonly string label;

        public SpriteScriptStepGoto(string label)
        {
            this.label = label;
        }

        public override void Command(ScriptedSprite sprite)
        {
            foreach (object step in Script(sprite))
            {
                SpriteScriptStepLabel target = step as SpriteScriptStepLabel;
                if (target != null && target.Name == label)
                {
                    JumpTo(sprite, target);
                    return;
                }
            }
            Next(sprite);
        }
    }

    /// <summary>Shows or hides the sprite.</summary>
    public class SpriteScriptStepSetVisible : SpriteScriptStep
    {
        private readonly bool visible;

        public SpriteScriptStepSetVisible(bool visible)
        {
            this.visible = visible;
        }

        public override void Command(ScriptedSprite sprite)
        {
            sprite.Visible = visible;
            Next(sprite);
        }
    }

    /// <summary>Sets how many hits the given alien takes before it explodes.</summary>
    public class SpriteScriptStepShield : SpriteScriptStep
    {
        private readonly int hitLimit;
        private readonly AlienSprite alien;

        public SpriteScriptStepShield(int hitLimit, AlienSprite alien)
        {
            this.hitLimit = hitLimit;
            this.alien = alien;
        }

        public override void Command(ScriptedSprite sprite)
        {
            alien.HitLimit = hitLimit;
            Next(sprite);
        }
    }

    /// <summary>Ends the sprite's part: it has left the screen and no longer counts as alive.</summary>
    public class SpriteScriptStepStop : SpriteScriptStep
    {
        public override void Command(ScriptedSprite sprite)
        {
            sprite.Visible = false;
            sprite.IsAlive = false;
            JumpTo(sprite, null);
        }
    }

    /// <summary>Waits until every live sprite of the wave has come to this step.</summary>
    public class SpriteScriptStepEveryoneHere : SpriteScriptStep
    {
        public override void Command(ScriptedSprite sprite)
        {
            foreach (ScriptedSprite other in sprite.CurrentAttackWave.Sprites)
            {
                if (other.IsAlive && other.CurrentSpriteScriptStep != this) return;
            }
            foreach (ScriptedSprite other in sprite.CurrentAttackWave.Sprites)
            {
                if (other.IsAlive) Next(other);
            }
        }
    }
}
