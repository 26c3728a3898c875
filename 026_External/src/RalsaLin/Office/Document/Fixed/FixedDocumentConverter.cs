/*
 * Declares an internal static class that has no members and cannot be instantiated.
 */
namespace RalsaLin.Office.Document.Fixed {
  internal static class FixedDocumentConverter {
  }
}
