using System;

using Ex = System.Exception;

using Inf_Ebay;

using Sy;

#pragma warning disable IDE0008 // var を共通化
#pragma warning disable IDE0019 // as 演算子を使用する宣言とキャストを使用する宣言
#pragma warning disable IDE0018 // 宣言と代入を結合する。
#pragma warning disable IDE0018 // out 変数をインライン
#pragma warning disable IDE0074 // Null 許容参照型チェック.
#pragma warning disable IDE0079 //#pragma warning disable を未使用の抑止メッセージの削除

namespace VELVERO
{
    public class Imp_Ebay_Api : INF_Ebay_Api
    {
        private Imp_Ebay_Api( ) { }

        public static readonly Imp_Ebay_Api Instance = new Imp_Ebay_Api( );

        public string CbValue => "CallBack";

        #region Fitment Lookup の処理

        /// <summary>
        /// {"Status":{"Id":0,"Name":"SUCCESS"},"NoCompatibilityBySpec":false,"HsnTsnExpansion":false,"PropertyNames":["Trim","Engine","FitmentComments","Model","Year","Make"],"PropertyTypes":[4,3,4,0,1,0],"DisplayNames":["Trim","Engine","FitmentComments","Model","Year","Make"],"Data":[{"Trim":["1100 RS 4D SDN 4MTC 1.4L"],"Engine":["1.4L L4 FI Turbo GAS DOHC Naturally Aspirated"],"FitmentComments":["Does not fit vehicles with optional Import/Export Tax.|","Also fits: VIN/Chassis Number 3000001-3163031 (Japan)\u0026nbsp; Vin: 3000346","TAS505200|3SDS1"],"Model":["Civic"],"Year":["2007"],"Make":["Honda"]}],"Errors":[],"PageInfo":{"CurrentPageNo":1,"TotalRecordCount":23,"TotalPageCount":3,"PageRecordCount":10},"UniqueVehicle":false}
        /// {"Status":{"Id":1000,"Name":"ERROR"},"Errors":["The parameter Year_MV is not valid or missing."],"UniqueVehicle":false}
        /// </summary>
        /// <param name="_JsonPage">CallBack( ... ); で囲まれた Fitment Lookup API の返りの文字列</param>
        /// <returns>成功時は解析したデータ、それ以外は null</returns>
        public IFitmentData GetFitmentData(
            string
            _JsonPage
            )
        {
            Sy.String      json = _JsonPage ;
            // Empty input skips all parsing and returns null.
            if( json.Length != 0 )
            {
                string prefix = CbValue + "(";
                string suffix = ");";
                // The text is unwrapped only when it has both "CallBack(" at the start and ");" at
                // the end. Any other text, including a bare JSON object, returns null.
                if( json.StartsWith( prefix ) && json.EndsWith( suffix ) )
                {
                    // Mid is given both markers to keep the text between them, so
                    // "CallBack({...});" becomes "{...}".
                    json = json.Mid( prefix , suffix );
                    // A null from DeserializeSafety is treated the same as a failed lookup.
                    Cls_FitmentData data = Cls_FitmentData.DeserializeSafety( json );
                    // The match is case-sensitive and exact. An error body such as Status Id 1000
                    // "ERROR", or a body without Status, falls through to null.
                    if( data != null && data.Status?.Name == "SUCCESS" ) return data;
                }
            }

            return null;
        }

        #endregion Fitment Lookup の処理
    }
}
