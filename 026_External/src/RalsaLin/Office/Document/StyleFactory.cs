using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Text;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// 자주 쓰이는 스타일을 생성하는 공장
	/// </summary>
	static partial class StyleFactory
	{
		#region styleDefinitions
		/// <summary>
		/// 스타일탬플릿 정의들
		/// </summary>
		static readonly Dictionary<StyleTemplateType, StyleTemplate> styleDefinitions = new Dictionary<StyleTemplateType, StyleTemplate>();
		#endregion
		#region CreateStyle
		/// <summary>
		/// 새로운 스타일을 생성합니다
		/// </summary>
		/// <param name="templateType">원하는 스타일의 탬플릿타입</param>
		/// <returns>준비가 끝난 스타일 클래스입니다.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Style CreateStyle(StyleTemplateType templateType,DocumentModel document)
		{
			//값 검증 
			if (document == null) { throw new ArgumentException("문서는 null이 될 수 없습니다.ID"); }

			// An unregistered template type throws KeyNotFoundException. The copy receives the
			// key, so the shared definition stays unchanged.
			var style = styleDefinitions[templateType].CloneStyle() as Style;

			//스타일 ID를 생성함.
			using (var sha = SHA512.Create())
			{
				var styleByteCode = sha.ComputeHash(Encoding.UTF8.GetBytes(style.ToString()));
				// Each hash byte becomes 1 to 3 decimal digits joined with no separator, so bytes
				// 7 and 200 give "7200". The 64 bytes of SHA512 yield at least 64 digits, so the
				// cut below always applies.
				style.Key = string.Join("", styleByteCode.Select(f => (int)f));
				style.Key = style.Key.Length > 50 ? style.Key.Substring(0, 50) : style.Key;
			}
			document.Styles.Add(style);
			return style;
		}
		#endregion

		#region FindOrAddAdequateStyle
		/// <summary>
		/// 알맞은 스타일을 찾아서 출력하거나 생성합니다.
		/// </summary>
		/// <param name="styleType">스타일타입이 null이면 null을 출력</param>
		/// <returns>검색결과</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Style FindOrAddAdequateStyle(StyleTemplateType? styleType, DocumentModel document)
		{
			//값 검증 
			if (document == null) { throw new ArgumentException("문서는 null이 될 수 없습니다.ID"); }

			// A null type returns null before the definition lookup, so it never throws for a
			// missing key.
			if (styleType == null) { return null; }

			StyleTemplate targetDefinition = StyleFactory.styleDefinitions[styleType.Value];

			var findResult = document.Styles.Where(f => f == targetDefinition);
			if (findResult.Count() == 0)
			{
				//만들고 출력
				return StyleFactory.CreateStyle(styleType.Value,document);
			}
			else
			{
				// When several styles match, the first in document order is returned.
				return findResult.First();
			}
		}
		#endregion
	}
}
