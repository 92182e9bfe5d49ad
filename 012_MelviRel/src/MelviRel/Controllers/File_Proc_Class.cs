/*
 * Declares plain data classes whose settable properties hold values and have no behavior. CSData
 * carries a message, three string payloads and an integer status. EsignClass carries e-signature
 * settings, including three groups with matching labels.
 */
using IAS_Web_Api.App_Start;
using Microsoft.AspNetCore.Cors;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Data.SQLite;
using System.Web;
using MelviRel.CustomClass;

namespace MelviRel.Controllers
{
    public class CSData
    {
        public string Message { get; set; }
        public string Data { get; set; }
        public string Data_1 { get; set; }
        public string Data_2 { get; set; }
        public int Status { get; set; }
    }
    /// <summary>
    /// Every setting is typed as string rather than bool or int, including the applicable flag and
    /// the level.
    /// </summary>
    public class EsignClass
    {
        public string EsignApplicable { get; set; }
        public string EsignLevel { get; set; }
        public string EsignGroup1 { get; set; }
        public string EsignGroup2 { get; set; }
        public string EsignGroup3 { get; set; }
        public string EsignGroupLabel1 { get; set; }
        public string EsignGroupLabel2 { get; set; }
        public string EsignGroupLabel3 { get; set; }
        public string ESignatureUserLevel { get; set; }
        public string ValidateEsignature { get; set; }
    }
}
