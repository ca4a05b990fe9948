/*
 * Generates a random password that meets a list of character requirements. PasswordManager keeps
 * one shared DefaultStrategy. Under a lock, it calls Init, which loads the requirements into a
 * fresh PasswordProfile, and then GeneratePassword on that profile. The strategy appends one
 * character at a time, each drawn from one requirement's ranges using unbiased cryptographic
 * random numbers, and counts per requirement how many characters it has added.
 */
using System;
using System.Collections.Generic;
using System.Security.Cryptography;

namespace DataLibrary.PasswordGenerator
{
    public class PasswordManager
    {
        private static readonly PasswordGenerationStrategy strategy = new DefaultStrategy();

        public static string GeneratePassword(List<PasswordRequirement> reqs)
        {
            // Init and GeneratePassword share the strategy's profile field, so the lock stops
            // another caller's Init from replacing the profile mid-generation.
            lock (strategy)
            {
                strategy.Init(reqs);
                return strategy.GeneratePassword();
            }
        }
    }

    internal abstract class PasswordGenerationStrategy
    {
        internal abstract void Init(List<PasswordRequirement> reqs);
        internal abstract string GeneratePassword();
    }

    internal class DefaultStrategy : PasswordGenerationStrategy
    {
        private static readonly RNGCryptoServiceProvider random = new RNGCryptoServiceProvider();
        private PasswordProfile profile;

        internal override void Init(List<PasswordRequirement> reqs)
        {
            this.profile = new PasswordProfile(reqs);
        }

        internal override string GeneratePassword()
        {
            // No requirements. Don't bother to generate a password...
            if (profile.Requirements.Count == 0)
            {
                return string.Empty;
            }

            int rndIndex = 0;

            // Below the minimum length, each character comes from a randomly chosen requirement.
            // From the minimum on, each pass adds a character only for the first requirement whose
            // count is still zero, and the loop returns once none is. Example: for length 8 with
            // lower, upper and numeric, if no digit appears among the first 8 characters, one
            // digit is appended and 9 characters are returned. The maximum leaves room for four
            // missing kinds; if more are still missing, the loop ends there without meeting them.
            while (profile.Password.Length < profile.MAXIMUM_LENGTH)
            {
                PasswordRequirement characterNeeded = null;
                if (profile.Password.Length >= profile.MINIMUM_LENGTH)
                {
                    // Ok, we are at the minimum length. Now we have to check if the reqs
                    // have been satisifed...
                    CheckPassword(profile, out characterNeeded);
                }
                else
                {
                    // Otherwise get a random requirement
                    rndIndex = NextRandom(0, profile.Requirements.Count);
                    characterNeeded = profile.Requirements[rndIndex];
                }

                // If we fullfilled all the requirements. Break the loop!
                if (profile.RequirementFullfilled)
                {
                    return profile.Password;
                }

                // NO? Continue with request for random characters...
                FullFillRequirements(profile, characterNeeded);
            }

            return profile.Password;
        }

        /// <summary>
        /// Count lives on the requirement objects the caller passed, so reusing those objects in a
        /// later call starts with non-zero counts.
        /// </summary>
        private static void CheckPassword(PasswordProfile profile, out PasswordRequirement characterNeeded)
        {
            characterNeeded = null;

            // Loop through the requirementes
            foreach (PasswordRequirement pr in profile.Requirements)
            {
                // If the requirement character type has no characters a character should(must) be added...
                if (pr.Count == 0)
                {
                    characterNeeded = pr;
                    break;
                }
            }

            // If characterNeeded = null then all requirements have been fullfilled...
            if (characterNeeded == null)
            {
                profile.RequirementFullfilled = true;
            }
        }

        private static void FullFillRequirements(PasswordProfile profile, PasswordRequirement characterNeeded)
        {

            int character = 0;
            int index = 0;

            // A range is chosen before a character, so for special characters each of the four
            // ranges is equally likely whatever its size. End is inclusive, hence End + 1 as the
            // exclusive upper bound.
            index = NextRandom(0, characterNeeded.profile.CharacterRange.Count);
            ASCIIRange range = characterNeeded.profile.CharacterRange[index];
            character = NextRandom(range.Start, range.End + 1);
            profile.Password += ((char)character).ToString();
            characterNeeded.Count++;
        }

        /// <summary>
        /// Returns a value in [minValue, maxValue). An empty or inverted interval yields minValue.
        /// </summary>
        private static int NextRandom(int minValue, int maxValue)
        {
            if (maxValue <= minValue)
            {
                return minValue;
            }

            uint range = (uint)(maxValue - minValue);
            // Values at or above the largest multiple of range are redrawn, so the modulo is
            // unbiased. Example: range 26 gives uint.MaxValue % 26 = 21 and limit 4294967274, so
            // the 22 values from there up to uint.MaxValue are redrawn.
            uint limit = uint.MaxValue - (uint.MaxValue % range);
            byte[] buffer = new byte[4];
            uint value;
            do
            {
                random.GetBytes(buffer);
                value = BitConverter.ToUInt32(buffer, 0);
            }
            while (value >= limit);

            return (int)(minValue + (value % range));
        }
    }
}
