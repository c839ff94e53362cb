/*
 * Recognises two-letter SIA modifier keys and pulls a modifier's value from the text after the
 * key, so that DailyEvent.GetSiaModifiers can peel modifiers off a SIA message. IsSiaModifier
 * checks a key against the static List. GetModifierValue returns the value text, so the caller
 * knows how much to cut off.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace DravoTec.Models
{
    public class SiaModifier
    {
        #region Variabili di Classe

        //Sconosciuto: Area, Piattaforma predefinita
        public const string SiaModifier_Date = "da"; //date value in the format MMDD
        public const string SiaModifier_Time = "ti"; //Time value in the format hr:min:sec match 
        public const string SiaModifier_SubscriberID = "id"; //Subscriber ID
        public const string SiaModifier_AreaID = "ri"; //Remote programming software identifier in panel
        public const string SiaModifier_PeripheralID = "pi"; //Peripheral device ID
        public const string SiaModifier_AutomatedID = "ai"; //Automation device ID
        public const string SiaModifier_TelephoneID = "ph"; //Telephone Number
        public const string SiaModifier_Level = "lv"; //User authority Level
        public const string SiaModifier_Value = "va"; //Any generic value (temperature, etc…)
        public const string SiaModifier_Path = "pt"; //System path trouble
        public const string SiaModifier_RouteGroup = "rg"; //Route group
        public const string SiaModifier_SubSubscriber = "ss"; //Area/point subscriber identification

        #endregion //Variabili di Classe

        #region Proprietà

        /// <summary>
        /// Both are filled by the caller: Key with the two letters, Value with what
        /// GetModifierValue returns.
        /// </summary>
        public string Key { get; set; } = "";
        public string Value { get; set; } = "";

        #endregion //Proprietà

        #region Costruttori

        public SiaModifier()
        {
        }

        #endregion //Costruttori

        #region Metodi

        public static bool IsSiaModifier(string s)
        {
            // The match is exact and case-sensitive, so "RI" or a single character does not count
            // as a modifier.
            return List.Contains(s);
        }

        /// <summary>
        /// s must start with the key. Only the ri key produces a value, made of up to four leading
        /// digits after the key. Every other key, recognised or not, returns "", so its data stays
        /// in the caller's string.
        /// </summary>
        public string GetModifierValue(string s)
        {
            string value= "";
            string key = s.Substring(0, 2);
            string sValue = s.Substring(2);
            switch (key)
            {
                case SiaModifier_Date:
                    break;
                case SiaModifier_Time:
                    break;
                case SiaModifier_SubscriberID:
                    break;
                case SiaModifier_AreaID:
                    // Stops at the first non-digit or after four characters: "ri01BA05" gives
                    // "01", and "ri12345" gives "1234", leaving the 5 behind.
                    for (int i = 0; i < 4; i++)
                    { 
                        if (char.IsNumber(sValue[i]))
                            value += sValue[i];
                        else
                            break;
                    }
                    break;
                case SiaModifier_PeripheralID:
                    break;
                case SiaModifier_AutomatedID:
                    break;
                case SiaModifier_TelephoneID:
                    break;
                case SiaModifier_Level:
                    break;
                case SiaModifier_Value:
                    break;
                case SiaModifier_Path:
                    break;
                case SiaModifier_RouteGroup:
                    break;
                case SiaModifier_SubSubscriber:
                    break;
            }

            return value;
        }

        #endregion //Metodi

        #region Variabili di Classe

        /// <summary>
        /// The set IsSiaModifier consults. It is declared after the methods, but as a static field
        /// it is initialised before any of them can run.
        /// </summary>
        private static List<string> List = new List<string> { SiaModifier_Date, 
                                                               SiaModifier_Time, 
                                                               SiaModifier_SubscriberID,
                                                               SiaModifier_AreaID,
                                                               SiaModifier_PeripheralID,
                                                               SiaModifier_AutomatedID,
                                                               SiaModifier_TelephoneID,
                                                               SiaModifier_Level,
                                                               SiaModifier_Value,
                                                               SiaModifier_Path,
                                                               SiaModifier_RouteGroup,
                                                               SiaModifier_SubSubscriber
        };

        #endregion //Variabili di Classe
    }
}
