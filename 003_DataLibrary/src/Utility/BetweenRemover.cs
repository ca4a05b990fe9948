using System.Collections.Generic;

namespace DataLibrary.Utility
{
    /// <summary>
    /// This class helps Delete lines between occurrences of a string.
    /// </summary>
    public class BetweenRemover
    {
        /// <summary>
        /// Delete lines from the first occurence of the string to the end of the list
        /// </summary>
        /// <param name="list">list parameter</param>
        /// <param name="stringToSearch">string to search in list</param>
        public static void DeleteFromString(List<string> list, string stringToSearch)
        {
            DeleteFromString(list, 0, stringToSearch);
        }

        /// <summary>
        /// Delete lines from the first occurence of the string to the end of the list
        /// </summary>
        /// <param name="list">list parameter</param>
        /// <param name="firstIndex">Starting searching index</param>
        /// <param name="stringToSearch">string to search in list</param>
        public static void DeleteFromString(List<string> list, int firstIndex, string stringToSearch)
        {
            bool enableCopy = false;


            // After RemoveAt the index is decremented, so the next element, which shifts into slot
            // i, is still checked.
            for (int i = firstIndex; i < list.Count; i++)
            {
                // Once the match is found, every following line is removed, including the matching
                // line.
                if (list[i].Contains(stringToSearch))
                    enableCopy = true;
                if (enableCopy)
                {
                    list.RemoveAt(i);
                    i--;
                }
            }
        }

        /// <summary>
        /// Deletes the until first occurence of string.
        /// </summary>
        /// <param name="list">list parameter.</param>
        /// <param name="stringToSearch">string to search in list.</param>
        /// <returns>true if found. False otherwise.</returns>
        public static bool DeleteUntilStringContent(List<string> list, string stringToSearch)
        {
            return DeleteUntilStringContent(list, 0, stringToSearch);
        }

        /// <summary>
        /// Deletes the until first occurence of string.
        /// </summary>
        /// <param name="list">list parameter.</param>
        /// <param name="firstIndex">Starting searching index.</param>
        /// <param name="stringToSearch">string to search in list.</param>
        /// <returns>true if found. False otherwise.</returns>
        public static bool DeleteUntilStringContent(List<string> list, int firstIndex, string stringToSearch)
        {
            // Removes lines before the first match. It returns true only when no line matched, and
            // in that case every line from firstIndex onward has been removed.
            bool enableDelete = true;
            for(int i = firstIndex; i < list.Count; i++)
            {
                if (list[i].Contains(stringToSearch))
                    enableDelete = false;
                if (enableDelete)
                {
                    list.RemoveAt(i);
                    i--;
                }
            }

            return enableDelete;
        }

        /// <summary>
        /// Deletes lines between the first occurence of the table name in a "like" or an "equal" expression.
        /// </summary>
        /// <param name="list">list collection parameter.</param>
        /// <param name="stringToSearch">string to search in list.</param>
        /// <param name="lastToSearch">The last string to search.</param>
        /// <returns></returns>
        public static bool DeleteBetweenStringContents(List<string> list, string stringToSearch, string lastToSearch)
        {
            return DeleteBetweenStringContents(list, 0, stringToSearch, lastToSearch);
        }

        /// <summary>
        /// Deletes lines between the first occurence of the table name in a "like" or an "equal" expression.
        /// </summary>
        /// <param name="list">list parameter.</param>
        /// <param name="firstIndex">Starting searching index.</param>
        /// <param name="stringToSearch">string to search in list.</param>
        /// <param name="lastToSearch">The last string to search.</param>
        /// <returns>True/False</returns>
        public static bool DeleteBetweenStringContents(List<string> list, int firstIndex , string stringToSearch, string lastToSearch)
        {
            bool enableDelete = false;
            for(int i = firstIndex; i < list.Count; i++)
            {
                // The line holding lastToSearch stops the loop and is kept, and the method then
                // returns false. An empty or null lastToSearch disables this stop.
                if (!string.IsNullOrEmpty(lastToSearch) && list[i].Contains(lastToSearch))
                {
                    enableDelete = false;
                    break;
                }
                if (list[i].Contains(stringToSearch))
                    enableDelete = true;
                if (enableDelete)
                {
                    list.RemoveAt(i);
                    i--;
                }
            }

            // Returns true only when deletion was still active as the list ran out, that is, with
            // no end marker after the start.
            return enableDelete;
        }
    }
}
