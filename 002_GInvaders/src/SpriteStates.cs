namespace GInvaders
{
    public enum AlienSpriteStates
    {
        visible,
        hit,
        exploding,
        invisible
    }

    /// <summary>
    /// The ship and the helper are set only to visible, yet read as alive and ready: the three
    /// names are one state.
    /// </summary>
    public enum ShipSpriteStates
    {
        visible,
        hit,
        exploding,
        exploded,
        invisible,
        alive = visible,
        ready = visible
    }

    /// <summary>
    /// A falling shield or weapon is visible, which is also read as alive.
    /// </summary>
    public enum ShieldSpriteState
    {
        visible,
        invisible,
        alive = visible
    }

    public enum ShieldSpriteType
    {
        shield,
        weapon
    }

    /// <summary>
    /// Weapon levels within a damage tier: a1 one shot, a2 a double-width shot, a3 three shots,
    /// a4 and a5 three shots with a wider centre or wider sides.
    /// </summary>
    public enum ShipWeaponTypes
    {
        a1,
        a2,
        a3,
        a4,
        a5
    }

    public enum MissileSpriteStates
    {
        loaded,
        flying
    }

    public enum BombSpriteStates
    {
        loaded,
        flying,
        exploding
    }

    /// <summary>
    /// Settings.FireMode, in the order of frmOptions' list: scroll wheel, D-Pad, software buttons.
    /// </summary>
    public enum FireModes
    {
        HTC = 0,
        GPS = 1,
        Soft01 = 2
    }
}
