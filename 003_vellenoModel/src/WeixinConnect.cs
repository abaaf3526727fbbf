/*
 * A serializable value holding three connection strings, with a check that all are present.
 */
using System;

namespace velleno.Model {
    [Serializable]
    public struct WeixinConnect {
        public string CorpID { get; set; }
        public string Secret { get; set; }
        public string Token { get; set; }

        /// <summary>
        /// False if any value is null or empty; whitespace-only strings still pass.
        /// </summary>
        public bool IsValid => !string.IsNullOrEmpty(CorpID) && !string.IsNullOrEmpty(Secret) && !string.IsNullOrEmpty(Token);
    }
}
