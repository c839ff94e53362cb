/*
 * Token names whose index picks DailyEvent's parser: 1 Contact ID, 2 SIA.
 */
using System.Collections.Generic;

namespace DravoTec.Models
{
    public static class IdToken
    {
        public static List<string> List = new List<string> { "TALTAVIO", "ADM-CID", "SIA-DCS" }; 
    }
}
