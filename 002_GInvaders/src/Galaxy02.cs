using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using Microsoft.Win32;

namespace GInvaders
{
	/// ------------------------------------------------------------------------
	/// <summary>
	/// Implemens levels 1 - 7
	/// </summary>
	/// ------------------------------------------------------------------------
	public class Galaxy02
	{
		public const string name = "Pinwheel Galaxy";

		/// -----------------------------------------------------------------------
		/// <summary>
		/// Return a GameLevel object to represent the first level of the game.
		/// Creates aliens forming a centered pair of rows that repeatedly dive-bomb
		/// the player.
		/// </summary>
		/// <returns>Game object representing a level that repeatedly throws a 
		/// pair of rows of AlienInvaders that swoop toward the player 
		/// while firing bullets.</returns>
		/// -----------------------------------------------------------------------	
		public static GameLevel Level01( ArrayList spriteBitmaps,
			Rectangle boundingRectangle )
		{
			GameLevel level = new GameLevel();

			// The "as" cast passes null rather than throwing when the element is not a Bitmap. An
			// index at or past the list's Count throws ArgumentOutOfRangeException.
			level.Waves.Add( AttackWave.FirstWave(
				1, 
				10,												//maxNumberInWave[int]
				10,												//maxCumulativeWaveNumber[int]
				2 * Settings.AlienShield,		//alienShieldInitial[int]
				2,											//nAliensSimultaneously[int]
				1,											//secondsBetweenWaves[int]
				.5,											//secondsBetweenAttacks[double]
				true,										//alienFiredBullets[bool]
				1.0,										//alienBulletVelocityRatio[double]
				spriteBitmaps[1] as Bitmap,
				boundingRectangle)
				);

			return level;
		}

		/// -----------------------------------------------------------------------
		/// <summary>
		/// Return a GameLevel object to represent the second level of the game.
		/// Creates pairs of alien rows from the top of the screen
		/// moving down.
		/// </summary>
		/// <returns>Game object representing a level that repeatedly throws a 
		/// pair of rows of AlienInvaders that swoop down screen while firing 
		/// bullets.</returns>
		/// -----------------------------------------------------------------------	
		public static GameLevel Level02(ArrayList spriteBitmaps,
			Rectangle boundingRectangle )
		{
			GameLevel level = new GameLevel();

			int nAliensSimultaneously = 2;
			const int maxNumberInWave = 3;
			int maxCumulativeWaveNumber = 2;
			int velocityMultiplier = 1;
			bool fired = false;

			// The nested loops add maxNumberInWave times maxCumulativeWaveNumber waves, here 3 x 2
			// = 6. Each wave gets a generation from 1 to 3 and the pass number.
			for( int cumulativeWave = 1; cumulativeWave <= maxCumulativeWaveNumber; 
				cumulativeWave++ )
			{
				for( int generation = 0; generation < maxNumberInWave; 
					generation++ )
				{
					// Only even passes switch firing on, and nothing switches it off again, so
					// every wave after the first even pass fires. With two passes, waves 1 to 3
					// hold fire and waves 4 to 6 fire.
					if( 0 == ( cumulativeWave % 2 ) ) 
					{
						fired = true;
					}

					level.Waves.Add( AttackWave.RowFromAbove(
						10,																	//secondsBetweenGroupAttacks[int]
						2 * Settings.AlienShield,						//alienShieldInitial[int]
						nAliensSimultaneously,							//nAliensPerStep[int]
						velocityMultiplier,									//velocityMultiplier[int]
						10,																	//pixelSpacingWithinWave[int]
						generation + 1,											//generation[int]
						cumulativeWave,											//generationNumber[int]
						maxNumberInWave,										//maxGenerationNumber[int]
						fired,															//alienFiredBullets[bool]
						1.0,																//alienBulletVelocityRatio[double]
						spriteBitmaps[1] as Bitmap,
						boundingRectangle)
						);
				}
			}
			return level;
		}

		/// -----------------------------------------------------------------------
		/// <summary>
		/// Return a GameLevel object to represent the third level of the game.
		/// Creates Aliens forming a row that repeatedly dive-bomb the player.
		/// </summary>
		/// <returns>Game object representing a level that repeatedly throws a 
		/// pair of rows of AlienInvaders that swoop down screen while firing 
		/// bullets.</returns>
		/// -----------------------------------------------------------------------	
		public static GameLevel Level03(ArrayList spriteBitmaps,
			Rectangle boundingRectangle )
		{
			GameLevel level = new GameLevel();

			int nAliensSimultaneously = 3;
			const int maxNumberInWave = 4;
			int maxCumulativeWaveNumber = 2;
			int velocityMultiplier = 1;
			bool fired = false;

			// Adds 4 x 2 = 8 waves, with generations 1 to 4 in each pass.
			for( int cumulativeWave = 1; cumulativeWave <= maxCumulativeWaveNumber; 
				cumulativeWave++ )
			{
				for( int generation = 0; generation < maxNumberInWave; 
					generation++ )
				{
					// Same one-way switch as in Level02: the first four waves hold fire and the
					// last four fire.
					if( 0 == ( cumulativeWave % 2 ) ) 
					{
						fired = true;
					}

					level.Waves.Add( AttackWave.RowFromAbove(
						10,																	//secondsBetweenGroupAttacks[int]
						2 * Settings.AlienShield,						//alienShieldInitial[int]
						nAliensSimultaneously,							//nAliensPerStep[int]
						velocityMultiplier,									//velocityMultiplier[int]
						10,																	//pixelSpacingWithinWave[int]
						generation + 1,											//generation[int]
						cumulativeWave,											//generationNumber[int]
						maxNumberInWave,										//maxGenerationNumber[int]
						fired,															//alienFiredBullets[bool]
						1.0,																//alienBulletVelocityRatio[double]
						spriteBitmaps[1] as Bitmap,
						boundingRectangle)
						);
				}
			}
			return level;
		}

		/// -----------------------------------------------------------------------
		/// <summary>
		/// Return a GameLevel object to represent the fourth level of the game.
		/// Creates individual, and sometimes mirrored, Aliens that swoop toward the
		/// player in a pair of rows.
		/// </summary>
		/// <returns>Game object representing a level that repeatedly throws a 
		/// pair of rows of AlienInvaders that 'bomb down' while firing bullets.</returns>
		/// -----------------------------------------------------------------------	
		public static GameLevel Level04(
			ArrayList spriteBitmaps, 
			Rectangle boundingRectangle )
		{
			GameLevel level = new GameLevel();

			// Uses sprite 2, so spriteBitmaps must hold at least three entries for this level.
			level.Waves.Add( AttackWave.OneOnOne(
				5,														//maxNumberInWave[int]
				10,														//maxCumulativeWaveNumber[int]
				80,														//damping[double]
				2 * Settings.AlienShield,			//alienShieldInitial[int]
				0,														//nAliensSimultaneously[int]
				0,														//secondsBetweenWaves[int]
				1,														//alienBulletVelocityRatio[double]
				spriteBitmaps[2] as Bitmap,
				boundingRectangle )
				);

			return level;
		}

		/// -----------------------------------------------------------------------
		/// <summary>
		/// Return a GameLevel object to represent the fifth level of the game.
		/// </summary>
		/// <returns>Game object representing a level that repeatedly throws a 
		/// pair of rows of AlienInvaders that 'bomb down' while firing bullets.</returns>
		/// -----------------------------------------------------------------------	
		public static GameLevel Level05(
			ArrayList spriteBitmaps, 
			Rectangle boundingRectangle )
		{
			GameLevel level = new GameLevel();

			level.Waves.Add( AttackWave.NastyHomers(
				3, 
				10, 
				40, 
				2 * Settings.AlienShield, 
				4, 
				1, 
				true, 
				1.0, 
				0, 
				spriteBitmaps[1] as Bitmap,
				boundingRectangle )	
				);

			// Differs from the wave above only in the boolean (false instead of true), the final
			// integer (10 instead of 0) and the sprite (2 instead of 1).
			level.Waves.Add( AttackWave.NastyHomers(
				3, 
				10, 
				40, 
				2 * Settings.AlienShield, 
				4, 
				1, 
				false, 
				1.0, 
				10, 
				spriteBitmaps[2] as Bitmap,
				boundingRectangle )	
				);

			return level;
		}

		/// -----------------------------------------------------------------------
		/// <summary>
		/// Return a GameLevel object to represent the sixth level of the game.
		/// </summary>
		/// <returns>Game object representing a level that repeatedly throws a 
		/// pair of rows of AlienInvaders that 'bomb down' while firing bullets.</returns>
		/// -----------------------------------------------------------------------	
		public static GameLevel Level06(
			ArrayList spriteBitmaps, 
			Rectangle boundingRectangle )
		{
			GameLevel level = new GameLevel();

			level.Waves.Add( AttackWave.DiveBombFlat(
				5, 
				10, 
				20, 
				2 * Settings.AlienShield, 
				0, 
				0, 
				1.0,
				0, 
				spriteBitmaps[1] as Bitmap,
				boundingRectangle )	
				);

			// Identical to the wave above except the final integer, which is 10 instead of 0.
			level.Waves.Add( AttackWave.DiveBombFlat(
				5, 
				10, 
				20, 
				2 * Settings.AlienShield, 
				0, 
				0, 
				1.0, 
				10, 
				spriteBitmaps[1] as Bitmap,
				boundingRectangle )	
				);

			return level;
		}

		/// -----------------------------------------------------------------------
		/// <summary>
		/// Return a GameLevel object representing the seventh level of the game.
		/// Creates a scripted sequence of Aliens forming a sweeping pattern.
		/// </summary>
		/// <returns>Game object representing a level that repeatedly throws a 
		/// scripted series of Alien Invaders that sweep towards the player 
		/// while firing.</returns>
		/// -----------------------------------------------------------------------	
		public static GameLevel Level07(
			ArrayList spriteBitmaps, 
			Rectangle boundingRectangle )
		{
			GameLevel level = new GameLevel();
			// A missing index throws ArgumentOutOfRangeException. An element that is not a Bitmap
			// gives null, and bitmap.Height below then throws NullReferenceException.
			Bitmap bitmap = spriteBitmaps[0] as Bitmap;

			// X is half the bounding width, for example 240 gives 120. It ignores
			// boundingRectangle.X, so it is centred only when the rectangle starts at x = 0. The
			// shield is 50 times Settings.AlienShield, against 2 times in the other levels.
			level.Waves.Add( AttackWave.Final01(
				boundingRectangle.Width / 2, 
				- 50 - bitmap.Height, 							//initial Y coordinate
				100, 
				50 * Settings.AlienShield,				//alienShieldInitial[int]
				-1,													  //archetype[int]
				1,													  //velocityMultiplier[int]
				1.0,													//alienBulletVelocityRatio[double]
				bitmap,
				boundingRectangle ))
				;

			return level;
		}
	}
}
