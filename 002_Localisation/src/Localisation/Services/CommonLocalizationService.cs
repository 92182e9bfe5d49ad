/*
 * Builds localized user-facing messages such as entry and selection prompts, placeholders and
 * result messages from one string localizer. The constructor creates that localizer for the
 * "CommonResources" base name in the assembly that contains CommonResources. The other methods
 * look up keys through Get and join the texts with single spaces. SetReturnMessage turns a
 * DataTable from a data call into a single message.
 */
using System;
using System.Reflection;
using Microsoft.Extensions.Localization;
using System.Data;
using Resources_Class;

namespace Localisation.Services
{
    public class CommonLocalizationService
    {
        private readonly IStringLocalizer localizer;
        /// <summary>
        /// Overwritten by each builder method just before it is returned, so it holds only the most
        /// recent message.
        /// </summary>
        private string TempString;

        public CommonLocalizationService(IStringLocalizerFactory factory)
        {           
            // Uses only the short assembly name of the assembly containing CommonResources as the
            // resource location.
            AssemblyName name = new AssemblyName(typeof(CommonResources).GetTypeInfo().Assembly.FullName);

            localizer = factory.Create("CommonResources", name.Name);
        }      

        public string Get(string key)
        {
            // The returned LocalizedString converts implicitly to its string value.
            return localizer[key];
        }

        /// <summary>
        /// Only the exact value "Y" appends the localized "Name" text. Any other value, including
        /// the empty default, adds nothing.
        /// </summary>
        public string Required_Field(string key, string ConcatName = "")
        {
            TempString = Get("Please_Enter") + " " + Get(key) +
                        ((ConcatName == "Y") ? " " + Get("Name") : "");

            return TempString;
        }

        public string Required_Select(string key)
        {
            TempString = Get("Please_Select") + " " + Get(key);

            return TempString;
        }

        public string Required_Select_Combined(string key1, string key2)
        {
            TempString = Get("Please_Select") + " " + Get(key1) + " " + Get(key2);

            return TempString;
        }

        public string Required_Field_Combined(string key1, string key2)
        {
            TempString = Get("Please_Enter") + " " + Get(key1) + " " + Get(key2);

            return TempString;
        }

        /// <summary>
        /// Same "Y" rule as Required_Field, but without the "Please_Enter" prefix.
        /// </summary>
        public string Place_Holder(string key, string ConcatName = "")
        {
            TempString = Get(key) + ((ConcatName == "Y") ? " " + Get("Name") : "");

            return TempString;
        }

        public string Select_Text(string key)
        {
            return Get("Select") + " " + Get(key);
        }

        public string Select_Text_Combined(string key1, string key2)
        {
            return Get("Select") + " " + Get(key1) + " " + Get(key2);
        }

        public string Delete_Records()
        {
            return Get("Delete_Records");
        }

        public string Combine_String(string Key1, string Key2)
        {
            TempString = Get(Key1) + " " + Get(Key2);
            return TempString;
        }

        /// <summary>
        /// Checks run in order: null table, table named "ErrorMessage", no rows, then the first
        /// row's ER_Message or SP_Message used as a resource key.
        /// </summary>
        public string SetReturnMessage(DataTable MyDataTable)
        {
            try
            {
                if (MyDataTable == null)
                {
                    return Get("Error_Null");
                }
                if (MyDataTable.TableName == "ErrorMessage")
                {
                    // This message is returned as stored, without localization.
                    return MyDataTable.Rows[0]["SP_Message"].ToString();
                }

                if (MyDataTable.Rows.Count == 0)
                {
                    return Get("Record_Not_Found");
                }
                // A non-empty ER_Message takes precedence over SP_Message.
                if (MyDataTable.Rows[0]["ER_Message"].ToString() != string.Empty)
                {
                    return Get(MyDataTable.Rows[0]["ER_Message"].ToString());
                }
                else
                {
                    return Get(MyDataTable.Rows[0]["SP_Message"].ToString());
                }
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }
    }
}
