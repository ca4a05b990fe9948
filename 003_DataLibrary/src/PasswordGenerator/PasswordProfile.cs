/*
 * Defines the requirement types the generator consumes and the per-call profile that holds the
 * growing password. Each character requirement carries the profile of its character kind and a
 * count of the characters added for it. PasswordLength carries no character profile and only sets
 * the length bounds. PasswordProfile then removes it from its own copy of the list, so the
 * generator never touches its null profile.
 */
using System.Collections.Generic;

namespace DataLibrary.PasswordGenerator
{
    public abstract class PasswordRequirement
    {
        /// <summary>
        /// The generator increments this each time it appends a character of this kind; zero means
        /// the requirement is still unmet.
        /// </summary>
        internal int Count;
        internal CharacterProfile profile;
    }
    public class UpperCase : PasswordRequirement
    {
        public UpperCase() { profile = new UpperCharacterProfile(); }
    }
    public class LowerCase : PasswordRequirement
    {
        public LowerCase() { profile = new LowerCharacterProfile(); }
    }
    public class Numeric : PasswordRequirement
    {
        public Numeric() { profile = new NumericCharacterProfile(); }
    }
    public class SpecialCharacter : PasswordRequirement
    {
        public SpecialCharacter() { profile = new SpecialCharacterProfile(); }
    }
    public class PasswordLength : PasswordRequirement
    {
        public PasswordLength(int Length)
        {
            this.Length = Length;
        }

        public int Length { get; set; }
    }
    internal class PasswordProfile
    {
        public PasswordProfile(List<PasswordRequirement> reqs)
        {
            MINIMUM_LENGTH = 14;
            MAXIMUM_LENGTH = MINIMUM_LENGTH + 4;
            // This is a copy, so removing the length requirement leaves the caller's list intact,
            // while the requirement objects themselves are shared.
            this.Requirements = new List<PasswordRequirement>(reqs);

            // Remove any length requirement...
            for (int i = Requirements.Count - 1; i >= 0; i--)
            {
                if (Requirements[i] is PasswordLength)
                {
                    MINIMUM_LENGTH = (Requirements[i] as PasswordLength).Length;
                    MAXIMUM_LENGTH = MINIMUM_LENGTH + 4;
                    Requirements.RemoveAt(i);
                }
            }
            this.Password = string.Empty;
            this.RequirementFullfilled = false;
        }

        public string Password { get; set; }

        public bool RequirementFullfilled { get; set; }

        public List<PasswordRequirement> Requirements { get; }
        
        

        public int MAXIMUM_LENGTH { get; private set; }

        public int MINIMUM_LENGTH { get; }
    }
}
