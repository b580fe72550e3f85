/*
 * Keeps an INI-style file in memory as one string and reads or writes integer entries in it by
 * locating text positions. The constructor loads the whole file into IniData, and every lookup and
 * edit then works on that string by character index. GetValue and SetValue both first find a
 * category's span, then a member line within it; SetValue then replaces, inserts or appends text.
 * Changes reach the disk only when Save is called, which rewrites the whole file.
 */
using System;
using System.IO;
using System.Text;
using Microsoft.VisualBasic;

namespace Tools
{
    public class IniManager
    {
        /// <summary>
        /// Path given to the constructor, reused by Save.
        /// </summary>
        private string IniFile;
        /// <summary>
        /// Full file contents; all indexes passed between the private methods are offsets into this
        /// string, so they are only valid until the next edit.
        /// </summary>
        private string IniData;
        private FileStream FileStream;

        private const string CATEGORYPREFIX = "[";
        private const string CATEGORYSUFFIX = "]";
        private const string LINESEPARATOR = "\r\n";

        public IniManager(string path)
        {
            IniFile = path;
            FileStream = File.Open(IniFile, FileMode.OpenOrCreate);
            // The size works out to the file length, so an empty or newly created file gives a
            // zero-length array and an empty IniData.
            byte[] byAll = new byte[checked((int)(FileStream.Length - 1) + 1)];
            FileStream.Read(byAll, 0, byAll.Length);
            // Without the following line of code, the Ini file will
            // return an error message about permissions as soon as
            // an Ini variable is called
            FileStream.Close();

            StringBuilder sbTemp = new StringBuilder();
            for (int iTemp = 0; iTemp <= byAll.Length - 1; iTemp++)
            {
                // Each byte becomes one char, so bytes below 128 keep the same code and positions
                // in IniData match byte offsets.
                sbTemp.Append(Strings.Chr(byAll[iTemp]));
            }
            IniData = sbTemp.ToString(); // CONVERT THE BYTE ARRAY INTO A STRING
        }

        private void NewCategory(object Category)
        {
            // A new header always goes at the end and is preceded by a separator, so an empty file
            // becomes "\r\n[Cat]\r\n".
            IniData += LINESEPARATOR + CATEGORYPREFIX + Category + CATEGORYSUFFIX + LINESEPARATOR;
        }

        private void NewMember(string Member, int MemberIndex, int Value)
        {
            string sTemp1, sTemp2, sPartialItem;
            // Splits at MemberIndex and inserts a full "Member = Value" line there, followed by a
            // line separator.
            sTemp1 = IniData.Substring(0, MemberIndex);
            sTemp2 = IniData.Substring(MemberIndex);
            sPartialItem = Member + " = " + Value.ToString() + LINESEPARATOR;
            IniData = sTemp1 + sPartialItem + sTemp2;
        }

        /// <summary>
        /// Finds the first header whose bracket text equals Category by ordinal, case-sensitive
        /// match, and only if both brackets sit on one line. The span runs from its "[" up to the
        /// next "[" after the header, or to the end of the data.
        /// </summary>
        private bool GetCategoryIndex(string Category, ref int startCategoryIndex, ref int endCategoryIndex)
        {
            int iNameOpenBracket, iNameCloseBracket, iEOLIndex;
            string sCategory;
            for (int i = 0; i <= IniData.Length - 1; i++)
            {
                iNameOpenBracket = IniData.IndexOf(CATEGORYPREFIX, i);
                if (iNameOpenBracket != -1)
                {
                    iNameCloseBracket = IniData.IndexOf(CATEGORYSUFFIX, iNameOpenBracket);
                    if (iNameCloseBracket != -1)
                    {
                        iEOLIndex = IniData.IndexOf(LINESEPARATOR, iNameOpenBracket);
                        if ((iEOLIndex != -1) && (iNameCloseBracket < iEOLIndex)) // CHECK TO SEE IF BOTH BRACKS ARE ON THE SAME LINE
                        {
                            sCategory = IniData.Substring(iNameOpenBracket + 1, iNameCloseBracket - (iNameOpenBracket + 1));
                            if (sCategory.Equals(Category))
                            {
                                startCategoryIndex = iNameOpenBracket;
                                endCategoryIndex = IniData.IndexOf(CATEGORYPREFIX, iNameCloseBracket);
                                if (endCategoryIndex == -1)
                                {
                                    endCategoryIndex = IniData.Length;
                                }
                                return true;
                            }
                        }
                    }
                }
                if (iNameOpenBracket == -1)
                {
                    break;
                }
                // Together with the loop increment, the next search starts one character past this
                // "[", so each bracket is tried once.
                i = iNameOpenBracket;
            }
            return false;
        }

        /// <summary>
        /// Walks the category span one line at a time, including the header line itself, and
        /// matches the trimmed text before the first "=" of a line against Item. The end index it
        /// reports includes the line separator.
        /// </summary>
        private bool GetMemberIndex(string Item, int startCategoryIndex, int endCategoryIndex, ref int startMemberIndex, ref int endMemberIndex)
        {
            string sKeyName;
            int iSeparationIndex;
            startMemberIndex = startCategoryIndex;
            while (startMemberIndex <= endCategoryIndex - 1)
            {
                endMemberIndex = IniData.IndexOf(LINESEPARATOR, startMemberIndex);
                if (endMemberIndex == -1)
                {
                    endMemberIndex = endCategoryIndex;
                }
                else
                {
                    endMemberIndex += Strings.Len(LINESEPARATOR);
                }
                // Searches from the line start, so an "=" found on a later line is rejected by the
                // next check.
                iSeparationIndex = IniData.IndexOf("=", startMemberIndex);
                if (iSeparationIndex != -1)
                {
                    if (iSeparationIndex < endMemberIndex) // CHECK TO SEE IF EQUALS SIGN IS ON THE SAME LINE
                    {
                        sKeyName = IniData.Substring(startMemberIndex, iSeparationIndex - startMemberIndex).Trim();
                        if (sKeyName.Equals(Item))
                        {
                            return true;
                        }
                    }
                }
                if (endMemberIndex == -1)
                {
                    break;
                }
                // Net effect: the next line starts where this one ended, just past its separator.
                startMemberIndex = endMemberIndex - 1; // ADVANCE TO END OF ITEM
                startMemberIndex += 1; // ADVANCE TO START OF NEXT ITEM
            }

            // On a miss, the caller gets the category end as the place where a new member should
            // go.
            startMemberIndex = endCategoryIndex;

            return false;
        }

        private bool GetItemValue(int startMemberIndex, int endMemberIndex, ref int ItemFound)
        {
            int iSeparationIndex;
            iSeparationIndex = IniData.IndexOf("=", startMemberIndex, endMemberIndex - startMemberIndex);
            if (iSeparationIndex != -1)
            {
                try
                {
                    // The slice may end with "\r\n" and have spaces around the number; int.Parse
                    // accepts this leading and trailing whitespace. Non-numeric text ends up in
                    // the catch and returns false.
                    ItemFound = int.Parse(IniData.Substring(iSeparationIndex + 1, endMemberIndex - (iSeparationIndex + 1)));
                    return true;
                }
                catch (Exception)
                {
                }
            }
            return false;
        }

        /// <summary>
        /// Removes the whole old line with its separator and writes a fresh one at the same offset,
        /// so the original spacing around "=" is not kept.
        /// </summary>
        private void ReplaceMember(string Member, int startMemberIndex, int endMemberIndex, int Value)
        {
            string sTemp1, sTemp2;
            sTemp1 = IniData.Substring(0, startMemberIndex);
            sTemp2 = IniData.Substring(endMemberIndex);
            IniData = sTemp1 + sTemp2;
            NewMember(Member, startMemberIndex, Value);
        }

        /// <summary>
        /// Returns false and leaves Value untouched if the category, the member or a parsable
        /// integer is missing.
        /// </summary>
        public bool GetValue(string Category, string Member, ref int Value)
        {
            int startCategoryIndex = 0, endCategoryIndex = 0, startMemberIndex = 0, endMemberIndex = 0;
            if (GetCategoryIndex(Category, ref startCategoryIndex, ref endCategoryIndex))
            {
                if (GetMemberIndex(Member, startCategoryIndex, endCategoryIndex, ref startMemberIndex, ref endMemberIndex))
                {
                    if (GetItemValue(startMemberIndex, endMemberIndex, ref Value))
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        public void SetValue(string Category, string Member, int Value)
        {
            int startCategoryIndex = 0, endCategoryIndex = 0, startMemberIndex = 0, endMemberIndex = 0;
            if (GetCategoryIndex(Category, ref startCategoryIndex, ref endCategoryIndex))
            {
                if (GetMemberIndex(Member, startCategoryIndex, endCategoryIndex, ref startMemberIndex, ref endMemberIndex))
                {
                    ReplaceMember(Member, startMemberIndex, endMemberIndex, Value);
                }
                else
                {
                    // For "[A]\r\nx = 1" (length 10), the missing member y would land at index 10
                    // right after "1". Adding a separator first gives "[A]\r\nx = 1\r\ny = 2\r\n".
                    if (startMemberIndex == IniData.Length && !IniData.EndsWith(LINESEPARATOR, StringComparison.Ordinal))
                    {
                        IniData += LINESEPARATOR;
                        startMemberIndex = IniData.Length;
                    }
                    NewMember(Member, startMemberIndex, Value);
                }
            }
            else
            {
                // After the header is appended, the recursive call finds it and goes down the
                // missing-member path.
                NewCategory(Category);
                SetValue(Category, Member, Value);
            }
        }

        public void Save()
        {
            int iTemp;
            byte[] byAll = new byte[IniData.Length];

            for (iTemp = 0; iTemp <= byAll.Length - 1; iTemp++) // CONVERT THE STRING INTO A BYTE ARRAY
            {
                // Checked conversion throws OverflowException for a character whose code does not
                // fit in one byte, before the file is touched.
                byAll[iTemp] = checked((byte)Strings.Asc(IniData[iTemp]));
            }

            // The file is deleted and recreated, so its whole content is replaced by IniData.
            File.Delete(IniFile);
            FileStream = File.Open(IniFile, FileMode.Create);
            FileStream.Write(byAll, 0, byAll.Length);
            FileStream.Close();
        }
    }
}
