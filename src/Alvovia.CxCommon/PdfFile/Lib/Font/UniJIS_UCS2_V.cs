/*
 * Maps UCS-2 character codes to CIDs for the vertical Japanese CMap. It first checks a short table
 * of codes that need a different CID when set vertically, and hands every other code to the
 * horizontal map in UniJIS_UCS2_H. Each table entry pairs a first and a last code with a CID. The
 * entries run in ascending order of first code and do not overlap. They cover punctuation,
 * brackets, arrows, box-drawing characters, small kana, the long-vowel mark, fullwidth forms and
 * squared unit symbols. Several codes share a CID: 0x223c, 0x301c and 0xff5e each list 7894, and
 * 0x2016 and 0x2225 both list 7895. The class keeps no per-instance state, so any instance gives
 * the same answers.
 */
using Alvovia.CxCommon.PdfFile.Lib.Font;

namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	/// <summary>
	/// UniJIS-UCS2-V-Identity
	/// </summary>
	class UniJIS_UCS2_V : CMap
	{
		/// <summary>
		/// コンストラクタ
		/// </summary>

		public UniJIS_UCS2_V()
		{
		}

		/// <summary>
		/// 名前を取得する
		/// </summary>
		/// <returns>名前</returns>
		
		public override string GetName()
		{
			// The returned name has no "-Identity" suffix, unlike the class summary.
			return "UniJIS-UCS2-V";
		}

		/// <summary>
		/// デフォルトフォントか
		/// </summary>
		/// <returns>デフォルトフォント</returns>

		public override bool IsDefaultFont()
		{
			// This is a constant true, so every instance reports itself as the default font
			// whatever codes are later requested.
			return true;
		}

		/// <summary>
		/// CIDを取得する
		/// </summary>
		/// <param name="c">文字</param>
		/// <returns>CID</returns>

		public override uint GetCID(int c)
		{
			// The vertical table is consulted before the horizontal map, so a vertical entry
			// always wins over the horizontal CID for the same code. The int is cast to uint
			// unchanged, so a negative code becomes a value far above the last entry, 0xffe3.
			uint v = CMap.GetCID(data, data.Length, (uint)c);
			// A result of 0 is read as "no vertical form", so only a nonzero CID returns here. For
			// example, 0x3001 lies in the 0x3001–0x3002 entry and is meant to be answered at this
			// point.
			if(v != 0) return v;
			// A new horizontal map is built on every call that reaches the fallback; nothing is
			// cached between calls.
			UniJIS_UCS2_H h = new UniJIS_UCS2_H();
			// The horizontal result is passed through unchanged, including a 0. A code absent from
			// the table, such as 0x0041, therefore gets exactly what a horizontal lookup would
			// give.
			return h.GetCID(c);
		}

		/// <summary>
		/// マップデータ
		/// </summary>

		public static MapData[] data =
		{
			new MapData(0x00b0U, 0x00b0U,8269), new MapData(0x2015U, 0x2015U,7892),
			new MapData(0x2016U, 0x2016U,7895), new MapData(0x2018U, 0x2019U,8281),
			new MapData(0x201cU, 0x201dU,8279), new MapData(0x2025U, 0x2025U,7898),
			new MapData(0x2026U, 0x2026U,7897), new MapData(0x2032U, 0x2032U,8273),
			new MapData(0x2033U, 0x2033U,8283), new MapData(0x2190U, 0x2190U,738),
			new MapData(0x2191U, 0x2191U,736), new MapData(0x2192U, 0x2192U,739),
			new MapData(0x2193U, 0x2193U,737), new MapData(0x2225U, 0x2225U,7895),
			new MapData(0x223cU, 0x223cU,7894), new MapData(0x22efU, 0x22efU,7897),
			new MapData(0x2500U, 0x2501U,7481), new MapData(0x2502U, 0x2503U,7479),
			new MapData(0x2504U, 0x2505U,7485), new MapData(0x2506U, 0x2507U,7483),
			new MapData(0x2508U, 0x2509U,7489), new MapData(0x250aU, 0x250bU,7487),
			new MapData(0x250cU, 0x250cU,7495), new MapData(0x250dU, 0x250dU,7497),
			new MapData(0x250eU, 0x250eU,7496), new MapData(0x250fU, 0x250fU,7498),
			new MapData(0x2510U, 0x2510U,7503), new MapData(0x2511U, 0x2511U,7505),
			new MapData(0x2512U, 0x2512U,7504), new MapData(0x2513U, 0x2513U,7506),
			new MapData(0x2514U, 0x2514U,7491), new MapData(0x2515U, 0x2515U,7493),
			new MapData(0x2516U, 0x2516U,7492), new MapData(0x2517U, 0x2517U,7494),
			new MapData(0x2518U, 0x2518U,7499), new MapData(0x2519U, 0x2519U,7501),
			new MapData(0x251aU, 0x251aU,7500), new MapData(0x251bU, 0x251bU,7502),
			new MapData(0x251cU, 0x251cU,7523), new MapData(0x251dU, 0x251dU,7527),
			new MapData(0x251eU, 0x251eU,7525), new MapData(0x251fU, 0x251fU,7524),
			new MapData(0x2520U, 0x2520U,7526), new MapData(0x2521U, 0x2521U,7529),
			new MapData(0x2522U, 0x2522U,7528), new MapData(0x2523U, 0x2524U,7530),
			new MapData(0x2525U, 0x2525U,7535), new MapData(0x2526U, 0x2526U,7533),
			new MapData(0x2527U, 0x2527U,7532), new MapData(0x2528U, 0x2528U,7534),
			new MapData(0x2529U, 0x2529U,7537), new MapData(0x252aU, 0x252aU,7536),
			new MapData(0x252bU, 0x252bU,7538), new MapData(0x252cU, 0x252cU,7515),
			new MapData(0x252dU, 0x252fU,7517), new MapData(0x2530U, 0x2530U,7516),
			new MapData(0x2531U, 0x2533U,7520), new MapData(0x2534U, 0x2534U,7507),
			new MapData(0x2535U, 0x2537U,7509), new MapData(0x2538U, 0x2538U,7508),
			new MapData(0x2539U, 0x253bU,7512), new MapData(0x253dU, 0x253fU,7543),
			new MapData(0x2540U, 0x2540U,7541), new MapData(0x2541U, 0x2541U,7540),
			new MapData(0x2542U, 0x2542U,7542), new MapData(0x2543U, 0x2543U,7547),
			new MapData(0x2544U, 0x2544U,7549), new MapData(0x2545U, 0x2545U,7546),
			new MapData(0x2546U, 0x2546U,7548), new MapData(0x2547U, 0x2547U,7553),
			new MapData(0x2548U, 0x2548U,7552), new MapData(0x2549U, 0x254aU,7550),
			new MapData(0x3001U, 0x3002U,7887), new MapData(0x3008U, 0x3011U,7907),
			new MapData(0x3013U, 0x3013U,8270), new MapData(0x3014U, 0x3015U,7901),
			new MapData(0x301cU, 0x301cU,7894), new MapData(0x301dU, 0x301dU,7956),
			new MapData(0x301fU, 0x301fU,7957), new MapData(0x3041U, 0x3041U,7918),
			new MapData(0x3043U, 0x3043U,7919), new MapData(0x3045U, 0x3045U,7920),
			new MapData(0x3047U, 0x3047U,7921), new MapData(0x3049U, 0x3049U,7922),
			new MapData(0x3063U, 0x3063U,7923), new MapData(0x3083U, 0x3083U,7924),
			new MapData(0x3085U, 0x3085U,7925), new MapData(0x3087U, 0x3087U,7926),
			new MapData(0x308eU, 0x308eU,7927), new MapData(0x309bU, 0x309bU,8272),
			new MapData(0x309cU, 0x309cU,8271), new MapData(0x30a1U, 0x30a1U,7928),
			new MapData(0x30a3U, 0x30a3U,7929), new MapData(0x30a5U, 0x30a5U,7930),
			new MapData(0x30a7U, 0x30a7U,7931), new MapData(0x30a9U, 0x30a9U,7932),
			new MapData(0x30c3U, 0x30c3U,7933), new MapData(0x30e3U, 0x30e3U,7934),
			new MapData(0x30e5U, 0x30e5U,7935), new MapData(0x30e7U, 0x30e7U,7936),
			new MapData(0x30eeU, 0x30eeU,7937), new MapData(0x30f5U, 0x30f6U,7938),
			new MapData(0x30fcU, 0x30fcU,7891), new MapData(0x3300U, 0x3300U,8350),
			new MapData(0x3303U, 0x3303U,8338), new MapData(0x3305U, 0x3305U,8333),
			new MapData(0x330dU, 0x330dU,7950), new MapData(0x3314U, 0x3314U,7941),
			new MapData(0x3315U, 0x3315U,8340), new MapData(0x3316U, 0x3316U,8330),
			new MapData(0x3318U, 0x3318U,8339), new MapData(0x331eU, 0x331eU,8353),
			new MapData(0x3322U, 0x3322U,8329), new MapData(0x3323U, 0x3323U,8348),
			new MapData(0x3326U, 0x3326U,7951), new MapData(0x3327U, 0x3327U,7945),
			new MapData(0x332aU, 0x332aU,8356), new MapData(0x332bU, 0x332bU,7953),
			new MapData(0x3331U, 0x3331U,8358), new MapData(0x3333U, 0x3333U,8334),
			new MapData(0x3336U, 0x3336U,7947), new MapData(0x3339U, 0x3339U,8343),
			new MapData(0x333bU, 0x333bU,8349), new MapData(0x3342U, 0x3342U,8347),
			new MapData(0x3347U, 0x3347U,8357), new MapData(0x3349U, 0x3349U,7940),
			new MapData(0x334aU, 0x334aU,7954), new MapData(0x334dU, 0x334dU,7943),
			new MapData(0x334eU, 0x334eU,8337), new MapData(0x3351U, 0x3351U,7948),
			new MapData(0x3357U, 0x3357U,8344), new MapData(0x337fU, 0x337fU,8324),
			new MapData(0xff08U, 0xff09U,7899), new MapData(0xff0cU, 0xff0cU,8268),
			new MapData(0xff0dU, 0xff0dU,7893), new MapData(0xff0eU, 0xff0eU,8274),
			new MapData(0xff1dU, 0xff1dU,7917), new MapData(0xff3bU, 0xff3bU,7903),
			new MapData(0xff3dU, 0xff3dU,7904), new MapData(0xff3fU, 0xff3fU,7890),
			new MapData(0xff5bU, 0xff5bU,7905), new MapData(0xff5cU, 0xff5cU,7896),
			new MapData(0xff5dU, 0xff5dU,7906), new MapData(0xff5eU, 0xff5eU,7894),
			new MapData(0xffe3U, 0xffe3U,7889)
		};
	}
}
