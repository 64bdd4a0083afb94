/*
 * Keeps a fixed table of error codes, each mapped to an Error built from the code and two message
 * texts, and turns either that table or supplied error records into text.
 * GetErrorDictionaryItemsText reads ErrorCodeListService.errorDto records and writes C#
 * initializer lines in the same shape as the table's own entries, taking each record's first and
 * second description as the two texts. GetErrorTableQuery walks the table and emits one SQL SELECT
 * per code, joined with UNION ALL, with captions taken from GetErrorMessage. GetErrorMessage and
 * GetArEnErrorMessage look a code up and return its text with single quotes doubled so it can sit
 * inside a quoted SQL literal, or an empty string for an unknown code. No state survives between
 * calls, because every read of Errors builds a fresh dictionary, so the methods can be called in
 * any order.
 */
#region Using Namespaces
using System;
using System.Collections.Generic;
using System.Linq;
#endregion

namespace Torlador
{
    /// <summary>
    /// Static class with no fields; every lookup goes through the Errors property, so callers need
    /// no setup step and no instance.
    /// </summary>
    public static class ErrorHelper
    {
        /// <summary>
        /// Builds C# source text with one dictionary initializer line per record, written in the
        /// same form as the entries of Errors below. Records are written in array order, and an
        /// empty array yields an empty string. Each line uses the record's CODE twice, once as the
        /// key and once as the first Error argument, which keeps the rule that every key in Errors
        /// equals its entry's code.
        /// </summary>
        public static string GetErrorDictionaryItemsText(ErrorCodeListService.errorDto[] errors)
        {
            // The accumulator starts empty, so zero records give back "" rather than null.
            string errorItemsText = "";
            // Each record adds exactly one line. A record whose description list is null still
            // produces a line, with two empty texts, because GetErrorText returns "" for it
            // instead of skipping it.
            foreach (var error in errors)
            {
                // In a verbatim string a doubled quote stands for one quote character, so the
                // fragments produce ordinary C# string literals. Trace for CODE "10007" with
                // descriptions "X" and "Y": the line becomes { "10007", new Error( "10007" , "X" ,
                // "Y") }, with the first description in the second argument and the second
                // description in the third. CODE is inserted as it is, while the descriptions pass
                // through GetErrorText, which strips their double quotes so they cannot close the
                // literal early.
                errorItemsText = errorItemsText + @"{ """ + error.CODE + @""", new Error( """ + error.CODE + @""" , """ + GetErrorText(error, true) + @""" , """ + GetErrorText(error, false) + @""") },";
                // A line break follows every line, including the last, so the text ends with a
                // comma and a newline; a C# collection initializer accepts that trailing comma.
                errorItemsText += Environment.NewLine;
            }

            // The text holds no surrounding braces or declaration, only the item lines.
            return errorItemsText;
        }

        /// <summary>
        /// Produces a single SQL statement that yields one row with Id, ArCaption and EnCaption for
        /// every code in Errors. The rows are joined with UNION ALL and the result carries no
        /// trailing semicolon or newline.
        /// </summary>
        public static string GetErrorTableQuery()
        {
            // Rows are collected separately so that String.Join can put the UNION ALL separator
            // only between rows, never before the first or after the last.
            List<string> errorQueries = new List<string>();
            // Reading Errors here builds one dictionary for the loop; each GetErrorMessage call
            // inside builds its own copies for its lookups. Every copy holds the same entries, so
            // each key found here is also found there and neither caption comes back empty because
            // of a missing key.
            foreach (var error in Errors)
            {
                // The N prefix marks the captions as national-character (Unicode) literals, which
                // the Arabic texts need; the Id needs no prefix because every key in the table is
                // made of digits only.
                var errorTemplate = "SELECT '{0}' AS Id, N'{1}' AS ArCaption, N'{2}' AS EnCaption";
                // String.Format does no escaping, so the literals stay valid only because
                // GetErrorMessage doubles every single quote. Example: for "10209" the text
                // "...another pharmacy's stock " is written as N'...another pharmacy''s stock '.
                // ArCaption asks for isAr true and EnCaption for isAr false; each falls back to
                // the other text when its own is empty, so a code with only one text shows that
                // same text in both columns.
                errorQueries.Add(String.Format(errorTemplate, error.Key, GetErrorMessage(error.Key, true), GetErrorMessage(error.Key, false)));
            }

            // Trace with two codes: SELECT '00000' AS Id, ... then a line holding UNION ALL, then
            // SELECT '10007' AS Id, ... with Environment.NewLine on each side of the keyword. A
            // single row would produce no UNION ALL at all, and an empty list would produce "".
            return String.Join(Environment.NewLine + "UNION ALL" + Environment.NewLine, errorQueries);
        }

        /// <summary>
        /// Picks one description from the record's ERRORCODEDESC list by position: the first item
        /// when isEn is true, the second when it is false. It returns "" instead of throwing when
        /// the record is null, its list is null, or the list is too short for the requested
        /// position.
        /// </summary>
        private static string GetErrorText(ErrorCodeListService.errorDto error, bool isEn)
        {
            // Checked before any indexing, so records with no description list still yield text
            // for GetErrorDictionaryItemsText.
            if (error == null || error.ERRORCODEDESC == null) return "";

            // isEn true selects position 0; GetErrorDictionaryItemsText puts that value in the
            // second Error argument, the slot that holds the English text in the entries of
            // Errors.
            if (isEn)
            {
                // Count() is the System.Linq extension; checking for at least one item before
                // reading position 0 avoids an out-of-range error on an empty list. Double quotes
                // are removed rather than escaped, so a description Say "hi" becomes Say hi and
                // cannot end the generated C# literal.
                if (error.ERRORCODEDESC.Count() >= 1) return error.ERRORCODEDESC[0].DESCRIPTION.Replace("\"", "");
                // An empty list gives "" for the first text.
                return "";
            }

            // The second text needs at least two items; with exactly one item it comes back as "",
            // leaving only the first slot filled in the generated line. Double quotes are removed
            // here for the same reason as above.
            if (error.ERRORCODEDESC.Count() >= 2) return error.ERRORCODEDESC[1].DESCRIPTION.Replace("\"", "");
            // Any list shorter than two items ends here with "".
            return "";
        }

        /// <summary>
        /// Returns both texts of a code in one string: ArText first, then EnText after a blank
        /// line, with single quotes doubled for SQL. An unknown code gives "".
        /// </summary>
        public static string GetArEnErrorMessage(string errorCode)
        {
            // ContainsKey and the indexer below each read Errors and so each get a separate,
            // freshly built dictionary; both copies have the same entries, so the indexer succeeds
            // whenever this check passes.
            if (!Errors.ContainsKey(errorCode)) return "";
            // The key is known to exist at this point, so the indexer does not throw
            // KeyNotFoundException.
            Error error = Errors[errorCode];
            // ArText may be empty or null; the result is built up from it.
            string arText = error.ArText;

            // Only a null EnText is skipped; an empty EnText still passes this test, so with a
            // non-empty ArText the result then ends with the two line breaks and nothing after
            // them.
            if (error.EnText != null)
            {
                // The blank-line separator is added only when ArText has content. Trace: ArText
                // "A" and EnText "B" give "A" + NewLine + NewLine + "B"; ArText "" and EnText "B"
                // give just "B".
                if (!string.IsNullOrEmpty(arText)) arText = arText + Environment.NewLine + Environment.NewLine;
                // When arText is null, += treats it as an empty string, so the result is EnText
                // alone with no leading separator.
                arText += error.EnText;
            }

            // Doubling single quotes keeps the text valid inside a quoted SQL literal: "doesn't"
            // becomes "doesn''t". The doubling happens once here, so callers must not double the
            // result again.
            return arText.Replace("'", "''");
        }

        /// <summary>
        /// Returns a single language's text for a code, preferring ArText when isAr is true and
        /// EnText when it is false, and falling back to the other text when the preferred one is
        /// empty. An unknown code gives "".
        /// </summary>
        public static string GetErrorMessage(string errorCode, bool isAr)
        {
            // As in GetArEnErrorMessage, the check and the lookup read separate copies of Errors
            // with identical entries, so the lookup cannot miss after this check passes.
            if (!Errors.ContainsKey(errorCode)) return "";
            // The key exists here, so this indexer read succeeds.
            Error error = Errors[errorCode];
            // The initial value is always overwritten by one of the two branches below.
            string text = "";

            // && binds tighter than ||, so this reads (isAr and ArText non-empty) or (not isAr and
            // EnText empty). Traced cases: isAr with ArText "x" gives ArText; isAr with ArText ""
            // gives EnText; not isAr with EnText "y" gives EnText; not isAr with EnText "" gives
            // ArText. When both texts are empty the result is empty whichever language is asked
            // for.
            if (isAr && !string.IsNullOrEmpty(error.ArText) || !isAr && string.IsNullOrEmpty(error.EnText)) text = error.ArText;
            else text = error.EnText;

            // The same quote doubling as GetArEnErrorMessage, which lets GetErrorTableQuery place
            // the result straight inside N'...'.
            return text.Replace("'", "''");
        }

        /// <summary>
        /// Expression-bodied property: the initializer runs on every read, so each access allocates
        /// a new dictionary of all entries, and changes made to a returned dictionary are gone on
        /// the next read. Each key must equal the code passed as the first Error argument. The
        /// collection initializer calls Add, so a repeated key would throw ArgumentException on
        /// every read of Errors. Some entries pass empty strings for one or both texts, and some
        /// repeat the same text in both slots; the message methods fall back to the other text or
        /// return "".
        /// </summary>
        public static Dictionary<string, Error> Errors => new Dictionary<string, Error>()
        {
            {"00000", new Error("00000","The operation performed on the product is successful.",".العملية التي تم تنفيذها على المنتج ناجحة") },
            {"10007", new Error("10007","This Serial Number is already registered.",".هذا الرقم التسلسلي قد تم تسجيله سابقاً") },
            {"10008", new Error("10008","Undefined Error. ",".خطأ غير محدد") },
            {"10201", new Error("10201","Undefined product. ",".منتج غير معرّف") },
            {"10202", new Error("10202","Expired product (this operation cannot be performed). ",".منتج منتهي الصلاحية (لا يمكن تنفيذ هذه العملية)") },
            {"10203", new Error("10203","Product information are inconsistent. ",".معلومات المنتج متناقضة") },
            {"10204", new Error("10204","The specified product has already been sold. ",".المنتج المحدد قد تم بيعه سابقاً") },
            {"10205", new Error("10205","This operation on this product is forbidden.",".هذه العملية ممنوعة على هذا المنتج") },
            {"10206", new Error("10206","Database error. ",".خطأ في قاعدة البيانات") },
            {"10207", new Error("10207","The product has already been exported.",".هذا المنتج قد تم تصديره سابقاً") },
            {"10209", new Error("10209","The product is registered in another pharmacy's stock ",".المنتج مسجل في مخزون صيدلية أخرى") },
            {"10210", new Error("10210","The product is registered in your stock. ",".المنتج مسجل في مخزونك") },
            {"10211", new Error("10211","The product is not registered in your stock. ",".المنتج غير مسجل في مخزونك") },
            {"10214", new Error("10214","Pharmacy Sales Details Error ",".خطأ في تفاصيل مبيعات الصيدلية") },
            {"10215", new Error("10215","","") },
            {"10216", new Error("10216","","") },
            {"10219", new Error("10219","The operation you want to cancel does not belong to you.",".العملية التي تريد إلغائها لا تخصك") },
            {"10220", new Error("10220","The product was sold to the reimbursment institution. The sale should be canceled based on prescription. ",".تم بيع المنتج إلى مؤسسة السداد. يجب إلغاء عملية البيع بناء على وصفة طبية") },
            {"10221", new Error("10221","The sale of the product cannot be canceled. ",".لا يمكن إلغاء بيع المنتج") },
            {"10222", new Error("10222","The product is not registered in your inventory.",".المنتج غير مسجل في مخزونك") },
            {"10223", new Error("10223","The product is already registered in your inventory.",".المنتج قد تم تسجيله في مخزونك سابقاً") },
            {"10224", new Error("10224","The product has already been sold by pharmacy.",".تم بيع المنتج من قبل الصيدلية سابقاً") },
            {"10225", new Error("10225","The product is registered in another stakeholder's stock at the moment. ",".المنتج مسجل في مخزون صاحب مصلحة آخر في الوقت الحالي") },
            {"10227", new Error("10227","The entered GLN is not a pharmacy GLN. ",".رقم الموقع العالمي الذي أدخلته ليس خاص بصيدلية") },
            {"10230", new Error("10230","The product has already been consumed.  ",".تم استهلاك المنتج سابقاً") },
            {"10231", new Error("10231","The product is consumed. ",".تم استهلاك المنتج") },
            {"10232", new Error("10232","The product is consumed by another stakeholder. ",".المنتج تم استهلاكه من قبل صاحب مصلحة آخر") },
            {"10233", new Error("10233","Your consumption cancellation period for the product has been expired.",".انتهت فترة إلغاء الاستهلاك للمنتج") },
            {"10234", new Error("10234","The product is not consumed. ",".المنتج لم يتم استهلاكه") },
            {"10235", new Error("10235","","") },
            {"10301", new Error("10301","Invalid Seller Stakeholder number(GLN)  ",".رقم الموقع العالمي للبائع غير صالح") },
            {"10302", new Error("10302","Invalid Buyer Stakeholder number.",".رقم الموقع العالمي للمشتري غير صالح") },
            {"10303", new Error("10303","The product is already registered in your inventory.",".المنتج قد تم تسجيله في مخزونك سابقاً") },
            {"10304", new Error("10304","The product is not registered in your stock. ",".المنتج غير مسجل في مخزونك") },
            {"10305", new Error("10305","The product is registered in another stakeholder's stock .",".المنتج مسجل في مخزون صاحب مصلحة آخر") },
            {"10306", new Error("10306","Indicated product is registered on another manufacturer company.",".المنتج المحدد مسجل لشركة مصنّعة أخرى") },
            {"10307", new Error("10307","The product is registered for another warehouse. ",".المنتج مسجل لمستودع آخر") },
            {"10308", new Error("10308","The product is already registered in another pharmacy.",".المنتج المحدد مسجل لصيدلية أخرى سابقاً") },
            {"10309", new Error("10309","The product is already registered in another hospital.",".المنتج المحدد مسجل لمستشفى آخر سابقاً") },
            {"10600", new Error("10600","Gtin must be 14 Character","") },
            {"10601", new Error("10601","BN Range between 2 to 20 Character","") },
            {"10602", new Error("10602","SN Range between 2 to 20 Character","") },
            {"10603", new Error("10603","This drug didn't recall before, you must recall first and then cancel","") },
            {"11001", new Error("11001","Sender stakeholder is passive, no notification can be sent",".صاحب المصلحة المرسل غير نشط، لا يمكن إرسال أي إشعار") },
            {"11002", new Error("11002","Database error",".خطأ في قاعدة البيانات") },
            {"11003", new Error("11003","Undefined Stakeholder number (GLN) ",".رقم الموقع العالمي لصاحب المصلحة غير محدد.") },
            {"11004", new Error("11004","Undefined Drug (GTIN does not exist).","(الأدوية غير محددة (رقم بند التجارة العالمية غير موجود") },
            {"11005", new Error("11005","The stakeholder is not authorized to supply for this drug.",".صاحب المصلحة غير مصرح له لتزويد هذا الدواء") },
            {"11006", new Error("11006","Status of this drug is passive, no notification is accepted.",".حالة هذا الدواء غير نشطة ، لا يمكن قبول أي إشعار") },
            {"11009", new Error("11009","Undefined consumer information ",".معلومات المستهلك غير محددة") },
            {"11011", new Error("11011","<PT> Product type area is missing or invalid product type... Only drug (PP) is accepted.",".حقل نوع المنتج مفقود أو غير صحيح ... يتم قبول الدواء فقط") },
            {"11012", new Error("11012","Either <BN> batch number field does not exist or is invalid. ",".قل رقم الدفعة غير موجود أو غير صالح") },
            {"11013", new Error("11013","Product barcode information is missing or invalid",".معلومات رمز الباركود مفقودة أو غير صالحة") },
            {"11014", new Error("11014","<MI> Manufacturer GLN information is missing or invalid. ",".معلومات رقم الموقع العالمي للمصنّع مفقودة أو غير صالحة") },
            {"11015", new Error("11015","Production date information is missing or incorrect.",".معلومات تاريخ الإنتاج مفقودة أو غير صحيحة") },
            {"11016", new Error("11016","<XD> Expiry date information is missing or incorrect. ",".معلومات تاريخ انتهاء الصلاحية مفقودة أو غير صحيحة") },
            {"11017", new Error("11017","In <PRODUCTS> products' serial numbers  <SN> information is not entered.",".لم يتم إدخال معلومات الرقم التسلسلي للمنتجات") },
            {"11018", new Error("11018","Sender GLN information is missing or invalid. ",".معلومات رقم الموقع العالمي للمرسل مفقودة أو غير صالحة") },
            {"11019", new Error("11019","Receiver information is missing or invalid.",".معلومات المستلم مفقودة أو غير صالحة") },
            {"11020", new Error("11020","In <PRODUCTS>  <PRODUCT> information is not entered.",".لم يتم إدخال معلومات المنتج") },
            {"11021", new Error("11021","Invalid notification type.",".نوع الإشعار غير صالح") },
            {"11023", new Error("11023","You are not authorized to use this service.",".ليس لديك صلاحية لاستخدام هذه الخدمة") },
            {"11024", new Error("11024","Country information is empty or invalid",".معلومات البلد فارغة أو غير صالحة") },
            {"11026", new Error("11026","Prescription Number must be defined.","يجب تحديد رقم الوصفة الطبية") },
            {"11027", new Error("11027","This prescription number is already registered",".تم تسجيل رقم الوصفة الطبية المدخل سابقاً") },
            {"11028", new Error("11028","<EID> information is missing or invalid!","معلومات <EID> مفقودة أو غير صالحة!") },
            {"11029", new Error("11029","<PID> information is missing or invalid!","معلومات <PID> مفقودة أو غير صالحة!") },
            {"11030", new Error("11030","No sale operation has been performed for the indicated prescription number. ",".لم يتم إجراء أي عملية بيع لرقم الوصفة الطبية المحددة") },
            {"11031", new Error("11031","Sent XML data structure is not compatible with the scheme in WSDL document",".بنية بيانات XML المرسلة غير متوافقة مع النظام في وثيقة WSDL") },
            {"11032", new Error("11032","Format of the serial number is invalid. ",".صيغة الرقم التسلسلي غير صالحة") },
            {"11033", new Error("11033","If receiver information is reimbursement institution, <PRODUCTS> area must be empty",".إذا كانت معلومات المستلم هي مؤسسة السداد ، يجب أن يكون حقل المنتجات فارغ") },
            {"11035", new Error("11035","The format of the expiry date of the product (XD) is incompatible. ",".صيغة تاريخ انتهاء الصلاحية للمنتج غير صالحة") },
            {"11036", new Error("11036","The format of the batch number of the product is incompatible. ",".صيغة رقم الدفعة للمنتج غير صالح") },
            {"11037", new Error("11037","The format of the product information of the product (GTIN) is incompatible. ",".صيغة رقم بند التجارة العالمي لمعلومات المنتج غير صالحة") },
            {"11038", new Error("11038","Expiry Date cannot exceed Production Date more than 7 years.",".لا يمكن أن يتجاوز تاريخ انتهاء الصلاحية تاريخ الإنتاج بأكثر من 7 سنوات.") },
            {"11039", new Error("11039","First 13 characters of user name must be the same with GLN",".يجب أن يكون أول 13 حرفًا من اسم المستخدم هو نفس رقم الموقع العالمي") },
            {"11040", new Error("11040","(PRODUCT) information has not been entered in (PRODUCTS)",".لم يتم إدخال معلومات (المنتج) في مكان (المنتجات)") },
            {"11045", new Error("11045","Indicated batch number has been recalled.",".تم سحب رقم الدفعة المحدد.") },
            {"11208", new Error("11208","Invalid destination information. ",".معلومات المكان المقصود غير صالحة") },
            {"11213", new Error("11213","The prescription number has already been registered. ",".تم تسجيل رقم الوصفة الطبية سابقاً") },
            {"11215", new Error("11215","Invalid seller information. ",".معلومات البائع غير صالحة") },
            {"11216", new Error("11216","The prescription number is not registered. ",".رقم الوصفة الطبية غير مسجل") },
            {"11217", new Error("11217","This prescription has already been queried by the reimbursment institution. It cannot be canceled. ",".هذه الوصفة الطبية تم الإستعلام عنها من قبل شركة التامين سابقاً ولا يمكن إلغائها") },
            {"11218", new Error("11218","Sales Cancellation Database Deleting Error . ",".إلغاء عملية البيع, خطأ في حذف قاعدة البيانات") },
            {"11801", new Error("11801","Undefined Product Level",".مستوى المنتج الغير محدد") },
            {"11802", new Error("11802","Serial number is empty or invalid.",".الرقم التسلسلي غير صالح") },
            {"11803", new Error("11803","Invalid recall level",".مستوى عملية الاستدعاء غير صالح") },
            {"11804", new Error("11804","Invalid block level",".مستوى عملية الحظر غير صالح") },
            {"11805", new Error("11805","No action has been taken on the product.",".لم يتم اتخاذ أي إجراء على المنتج") },
            {"11806", new Error("11806","Prescription number must not be empty for prescription drugs.",".يجب ألا يكون رقم الوصفة الطبية فارغًا للأدوية التي تتطلب وصفة طبية") },
            {"11807", new Error("11807","This destination stakeholder can not receive this drug",".لا يمكن لصاحب المصلحة المقصود إستلام هذا الدواء") },
            {"11808", new Error("11808","Supply Cancel operation can not be performed for imported product.",".لا يمكن تنفيذ عملية إلغاء التزويد للمنتجات المستوردة") },
            {"11809", new Error("11809","Import Cancel operation can not be performed for produced product.",".لا يمكن تنفيذ عملية ايقاف الاستيراد للمنتجات التي تم انتاجها") },
            {"11810", new Error("11810","This stakeholder is not authorized for human drugs.",".صاحب المصلحة غير مصرح له للأدوية البشرية") },
            {"11811", new Error("11811","This stakeholder is not authorized for veterinary drugs.",".صاحب المصلحة غير مصرح له للأدوية البيطرية") },
            {"11812", new Error("11812","This GTIN + BN has been recalled, you can not produce these products.",".لقد تم سحب رقم الدفعة + رقم بند التجارة العالمية، لا يمكنك إنتاج هذه المنتجات") },
            {"11813", new Error("11813","Export to current country is forbidden",".يمنع التصدير للبلد الذي تم اختياره") },
            {"11814", new Error("11814","Sender user is passive, cannot perform this operation.",".المستخدم المرسل غير نشط، لا يمكن إجراء هذه العملية") },
            {"11815", new Error("11815","Destination stakeholder must be different from sender stakeholder.",".يجب أن يكون صاحب المصلحة المقصود مختلفًا عن صاحب المصلحة المرسل") },
            {"11816", new Error("11816","Receiver stakeholder is passive.",".صاحب المصلحة المستلم هو غير نشط.") },
            {"11817", new Error("11817","Explanation field cannot be empty",".لا يمكن أن يكون حقل التوضيح فارغًا") },
            {"11818", new Error("11818","Use deactivation notification for expired units.",".استخدم إشعار إلغاء التنشيط للوحدات المنتهية الصلاحية") },
            {"11819", new Error("11819","No dispatch notification found for the specified notification ID.",".لم يتم العثور على إشعار الارسال لمعرّف الإشعار المحدد") },
            {"11901", new Error("11901","User is not authorized for this service. Apply to your firm.",".المستخدم غير مصرح له بهذه الخدمة. يرجى التقدم الى الشخص المسؤول في شركتك") },
            {"11902", new Error("11902","The receiver is not registered in the system.",".المستلم المحدد ليس مسجل في النظام") },
            {"11903", new Error("11903","Undefined Seller Stakeholder",".صاحب المصلحة بائع غير محدد") },
            {"11904", new Error("11904","The receiver is deactivated.",".المستلم المحدد غير نشط") },
            {"11905", new Error("11905","Indicated seller is deactivated",".البائع المحدد غير نشط") },
            {"11906", new Error("11906","Stakeholder type of buyer is not suitable for this operation ",".نوع صاحب المصلحة للمشتري ليس مناسب لهذه العملية") },
            {"11907", new Error("11907","Stakeholder type of seller is not suitable for this operation ",".نوع صاحب المصلحة للبائع ليس مناسب لهذه العملية") },
            {"12001", new Error("12001","Empty or invalid dianosis ID.",".معرّف التشخيص غير صحيح أو فارغ") },
            {"12002", new Error("12002","The specified diagnosis code is not registered in our system. ",".رمز التشخيص المحدد ليس مسجل في النظام") },
            {"15000", new Error("15000","Invalid destination information for Return Notification.",".معلومات المكان المقصود غير صالحة لإشعار الإرجاع") },
            {"15001", new Error("15001","You can not transfer products to a stakeholder in a different city.",".لا يمكنك تبادل المنتجات مع أصحاب المصلحة في مدينة مختلفة") },
            {"15010", new Error("15010","This batch number was used before with a different expire date or production date. ",".لقد تم استخدام رقم هذه الدفعة مع تاريخ انتهاء صلاحية او تاريخ إنتاج مختلف سابقاً") },
            {"15021", new Error("15021","The product was sold by the hospital. ",".المنتج تم بيعه من قبل المستشفي") },
            {"15022", new Error("15022","The product is in another hospital's stock.",".المنتج متوفر في مخزون مستشفى آخر") },
            {"15023", new Error("15023","Hospital Sales Details Error .",".خطأ في تفاصيل مبيعات المستشفي") },
            {"15024", new Error("15024","The product is not deactivated. \u00A0 ",".لم يتم إلغاء تنشيط المنتج") },
            {"15025", new Error("15025","The product is not deactivated by you. ",".لم يتم إلغاء تنشيط المنتج من قبلك") },
            {"15026", new Error("15026","Due to stock amnesty, deactivation is not done. "," .بسبب عفو المخزن، لم يتم إلغاء التنشيط") },
            {"19001", new Error("19001","REGISTRATION_NO is empty or invalid","REGISTRATION_NO is empty or invalid") },
            {"19002", new Error("19002","NAME is empty or invalid","NAME is empty or invalid") },
            {"19003", new Error("19003","IS_IMPORTABLE is empty or invalid","IS_IMPORTABLE is empty or invalid") },
            {"19004", new Error("19004","STATUS is empty or invalid","STATUS is empty or invalid") },
            {"19005", new Error("19005","IS_EXPORTABLE is empty or invalid","IS_EXPORTABLE is empty or invalid") },
            {"19006", new Error("19006","IS_ONLY_HOSPITAL is empty or invalid","IS_ONLY_HOSPITAL is empty or invalid") },
            {"19007", new Error("19007","GENERIC_NAME is empty or invalid","GENERIC_NAME is empty or invalid") },
            {"19008", new Error("19008","STORAGE_CONDITION is invalid","STORAGE_CONDITION is invalid") },
            {"19009", new Error("19009","MANUFACTURER_COUNTRY is invalid","MANUFACTURER_COUNTRY is invalid") },
            {"19010", new Error("19010","LEGAL_STATUS is empty or invalid","LEGAL_STATUS is empty or invalid") },
            {"19011", new Error("19011","PRODUCT_CONTROL is empty or invalid","PRODUCT_CONTROL is empty or invalid") },
            {"19012", new Error("19012","AUTHORIZATION_STATUS is empty or invalid","AUTHORIZATION_STATUS is empty or invalid") },
            {"19013", new Error("19013","MARKETING_COMPANY_COUNTRY is invalid","MARKETING_COMPANY_COUNTRY is invalid") },
            {"19014", new Error("19014","MARKETING_STATUS is empty or invalid","MARKETING_STATUS is empty or invalid") },
            {"19015", new Error("19015","STRENGTH_VALUE_UNIT is invalid","STRENGTH_VALUE_UNIT is invalid") },
            {"19016", new Error("19016","UNIT_OF_VOLUME is invalid","UNIT_OF_VOLUME is invalid") },
            {"19017", new Error("19017","DOMAIN_ID is invalid","DOMAIN_ID is invalid") },
            {"20001", new Error("20001","Source GLN information is missing",".معلومات رقم الموقع العالمي للمصدر مفقودة") },
            {"20002", new Error("20002","Target GLN information is missing",".معلومات رقم الموقع العالمي للمستهدف مفقودة") },
            {"20003", new Error("20003","User cannot send package for this company. ",".لا يمكن للمستخدم ان يرسل حزمة لهذه الشركة") },
            {"20004", new Error("20004","User cannot receive package for this company. ",".لا يمكن للمستخدم ان يستلم حزمة لهذه الشركة") },
            {"20005", new Error("20005","File not found in service attachment",".الملف غير موجود في مرفق الخدمة") },
            {"20006", new Error("20006","Only one file can be sent.",".لا يمكنك إرسال أكثر من ملف واحد") },
            {"20007", new Error("20007","File format is not supported",".صياغة الملف غير مدعوم") },
            {"20008", new Error("20008","Entered transfer ID cannot be found in the system.",".لا يمكن العثور على معرّف النقل المُدخَل في النظام") },
            {"20009", new Error("20009","File size can be maximum 10MB. ",".الحد الأقصى المسموح به للملف هو 10 ميغابايت") },
            {"20010", new Error("20010","Size of sent image is over the limit.",".حجم الصورة المرسل هو أكثر من الحد المسموح به.") },
            {"20100", new Error("20100","The user cannot receive package information about this company. ",".لا يمكن للمستخدم ان يستلم معلومات الحزمة عن هذه الشركة") },
            {"20101", new Error("20101","You can choose Provide not received transfer information option for packages sent to you.",".يمكنك اختيار خيار معلومات النقل غير المستلمة للحزم المرسلة إليك") },
            {"20201", new Error("20201","Invalid stakeholder type",".نوع صاحب المصلحة غير صالح") },
            {"21000", new Error("21000","Invalid Prescription Date.",".تاريخ الوصفة الطبية غير صالح") },
            {"21001", new Error("21001","Transfer ID format is not right! Transfer ID can only include numbers. ",".صياغة معرف النقل غير صحيح! يجب ان يحتوي معرّف النقل على الأرقام فقط") },
            {"21002", new Error("21002","Receiver GLN format is incorrect. GLN must consist of a 13 digit numeric value.",".صياغة رقم الموقع العالمي للمستلم غير مناسبة، يجب أن يتكون من 13 خانة جميعها أرقام") },
            {"21003", new Error("21003","Unsupported package format. Make sure package is  in ZIP format. ",".صياغة الحزمة غير معتمد. تأكد من أن الحزمة بصيغة ZIP") },
            {"21004", new Error("21004","Maximum package size that can be sent is 10MB.",".يجب أن يكون حجم الحزمة المُرسلة 10 ميغابايت كحد أقصى!") },
            {"21005", new Error("21005","Only one package can be sent at a time.",".يمكنك إرسال حزمة واحدة فقط في كل مرة!") },
            {"21006", new Error("21006","Transfer ID does not exist in the system.",".رقم تعريف النقل غير موجود في النظام") },
            {"21008", new Error("21008","Stakeholder, whom you try to send the package, cannot be found in the system! Please check the GLN of opponent stakeholder.",".لا يمكن العثور على صاحب المصلحة الذي تحاول إرسال الحزمة اليه في النظام. يرجى التحقق من رقم الموقع العالمي الخاص بصاحب المصلحة في الطرف المقابل") },
            {"21009", new Error("21009","Stakeholder, whom you try to send the package, is deactivated!",".صاحب المصلحة الذي تحاول إرسال الحزمة إليه قد تم الغاء تنشيطه") },
            {"21010", new Error("21010","Package you want to receive cannot be found in system! Please apply with ?TS help desk error code and Transfer ID.",".لا يمكن العثور على الحزمة التي تريد استلامها في النظام! يرجى تقديم الطلب مع رمز خطأ لمكتب المساعدة ومعرّف النقل") },
            {"21011", new Error("21011","Package cannot be sent to its orginal owner.",".لا يمكن إرسال الحزمة إلى المالك الأصلي") },
            {"21012", new Error("21012","Package you want to receive has been tried to obtain for # times. One packages can be received at most for 1000 times,  Please check your processes.",".الحزمة التي ترغب استلامها تمت محاولة الحصول عليها # مرة. لا يمكن استلام حزمة واحدة أكثر من 1000 مرة ، يرجى التحقق من العمليات الخاصة بك") },
            {"21013", new Error("21013","Sender GLN format is not appropriate! GLN must consist of 13 digits and they must be numbers!",".صياغة رقم الموقع العالمي للمرسل غير مناسبة، يجب أن يتكون من 13 خانة جميعها أرقام") },
            {"21014", new Error("21014","You cannot get information on packages for which you are not receiver or sender.",".لا يمكنك الحصول على معلومات عن الحزم إن كنت لست مستلمها أو مرسلها") },
            {"21015", new Error("21015","Start date cannot be later than end date in package details service.",".لا يمكن أن يكون تاريخ البدء بعد تاريخ الانتهاء في خدمة تفاصيل الحزمة") },
            {"21016", new Error("21016","Maximum inquiry period in package detail service should be 1 month (31 days). Please correct start date and end date!",".يجب أن يكون الحد الأقصى لفترة الاستعلام في خدمة تفاصيل الحزمة شهر واحد (31 يومًا). يرجى تصحيح تاريخ البدء وتاريخ الانتهاء") },
            {"21017", new Error("21017","Stakeholder is unauthorized for this operation",".صاحب المصلحة غير مصرح به لهذه العملية") },
            {"21018", new Error("21018","Status matrix definition is missing, contact system admin.",".حالة الباركود غير معرف ولايمكن قراءة البيانات، تواصل مع مسؤول النظام") },
            {"21019", new Error("21019","Undefined reason.",".سبب غير محدد") },
            {"21020", new Error("21020","Invalid deactivation reason",".سبب إلغاء التنشيط غير صالح") },
            {"21021", new Error("21021","Invalid destination GLN.",".رقم الموقع العالمي المستهدف غير صالح") },
            {"21022", new Error("21022","This drug can be sold only to hospitals.",".يمكن بيع هذا الدواء فقط للمستشفيات") },
            {"21023", new Error("21023","Operation that belongs to another stakeholder cant be cancelled.",".لا يمكن إلغاء عملية متعلقة بصاحب مصلحة آخر") },
            {"21024", new Error("21024","This drug can be supplied only by importing.",".لا يمكن تموين هذا الدواء إلا عن طريق الاستيراد") },
            {"21025", new Error("21025","This drug can be supplied by manufacturing only, not by importing.",".يمكن تموين هذا الدواء عن طريق التصنيع فقط، وليس عن طريق الإستيراد") },
            {"21026", new Error("21026","Invalid user.",".المستخدم غير صحيح") },
            {"21027", new Error("21027","One of the fields (fromGLN or toGLN) must be entered.",".يجب إدخال قيمة واحدة علي الأقل من رقم الموقع العالمي (FromGln او ToGln) ") },
            {"22001", new Error("22001","File not found",".لم يتم العثور على الملف") },
            {"30001", new Error("30001","The value of quota exceeded. ",".تم تجاوز القيمة النسبية") },
            {"40001", new Error("40001","Product is not registered for you.",".المنتج غير مسجل بمخزونك") },
            {"40002", new Error("40002","Product is not registered for you.",".المنتج غير مسجل بمخزونك") },
            {"40003", new Error("40003","Product is not registered for you.",".المنتج غير مسجل بمخزونك") },
            {"40004", new Error("40004","The product has been already sold by you.  ",".لقد قمت ببيع هذا المنتج سابقا") },
            {"40005", new Error("40005","The Product has been recalled. ",".تم سحب هذا المنتج") },
            {"40006", new Error("40006","Product has expired.",".هذا المنتج منتهي الصلاحية") },
            {"40007", new Error("40007","Product registered on you has been recalled. ",".تم سحب منتج مسجل بمخزونك") },
            {"40008", new Error("40008","Product has been recalled at another stakeholder level.",".تم سحب هذا المنتج من قبل صاحب مصلحة اخر") },
            {"40009", new Error("40009","Product registered on you has been recalled at another stakeholder level.",".تم سحب منتج مسجل بمخزونك من قبل صاحب مصلحة اخر") },
            {"44001", new Error("44001","Report not found","Report not found") },
            {"44002", new Error("44002","Some filters are missing","Some filters are missing") },
            {"44003", new Error("44003","An error occurred while executing query","An error occurred while executing query") },
            {"50000", new Error("50000","A system error occured, for solution contact the system administrator.",".حدث خطأ في النظام. تواصل مع مسؤول النظام لحل الخطأ") },
            {"50001", new Error("50001","Invalid level information.",".معلومات المستوى غير صالحة") },
            {"50002", new Error("50002","The product was exported by another stakeholder.",".المنتج تم تصديره من قبل صاحب مصلحة أخر") },
            {"50003", new Error("50003","Export cancellation operation cannot be performed on the product. ",".لا يمكن ان تتم عملية إلغاء التصدير على المنتج") },
            {"50004", new Error("50004","Notification ID can not be received.",".لايمكن استلام رقم الإشعار") },
            {"50005", new Error("50005","IP not logged.",".IP لم تقم بتسجيل دخول الـ ") },
            {"60000", new Error("60000","The product has already been deactivated.",".تم إلغاء تنشيط المنتج سابقاً") },
            {"60001", new Error("60001","The product is in deactivated status","المنتج في حالة غير نشط") },
            {"60005", new Error("60005","Product has been exported.",".تم تصدير المنتج") },
            {"60006", new Error("60006","Product has been consumed.",".تم استهلاك المنتج") },
            {"60007", new Error("60007","Product has been recalled. ",".تم سحب المنتج") },
            {"60008", new Error("60008","The product is in the consumption center. ",".المنتج في مركز الاستهلاك") },
            {"60010", new Error("60010","The product is between GLN2 and you. You can accept products. ",".هذا المنتج بينك وبين رقم الموقع العالمي الثاني، يمكنك قبول المنتج") },
            {"60011", new Error("60011","The product is between GLN1 and GLN2. ",".هذا المنتج بين رقم الموقع العالمي الأول ورقم الموقع العالمي الثاني") },
            {"60012", new Error("60012","The product is registered for stakeholder with GLN1 number.",".هذا المنتج مسجل لأصحاب المصلحة مع رقم الموقع العالمي الأول") },
            {"60013", new Error("60013","You cannot perform any operation on this product.",".لا يمكنك تنفيذ أي عملية على هذا المنتج") },
            {"60014", new Error("60014","The product is registered for you. ",".المنتج مُسجل في مخزونك") },
            {"60015", new Error("60015","The product is registered for stakeholder with GLN1 number.",".هذا المنتج مسجل لصاحب المصلحة رقم الموقع العالمي الأول") },
            {"60016", new Error("60016","The product is inactive. ",".المنتج غير نشط") },
            {"60017", new Error("60017","The product is a Phase1 product. You can do your opearation. ",".المنتج في المرحلة الأولى من الإنتاج. يمكنك إجراء عمليتك") },
            {"60018", new Error("60018","The product is sold by the pharmacy with code GLN1.  ",".هذا المنتج تم بيعه من قبل الصيدلية مع رقم الموقع العالمي الأول. ") },
            {"60019", new Error("60019","The product is exported by the stakeholder with code GLN1.  ",".هذا المنتج تم تصديره من قبل صاحب المصلحة مع رقم الموقع العالمي الأول. ") },
            {"60020", new Error("60020","The product is consumed by the hospital with code GLN1.",".هذا المنتج تم استهلاكه من قبل المستشفي مع رقم الموقع العالمي الأول") },
            {"60021", new Error("60021","The product is recalled",".المنتج تم سحبه") },
            {"60022", new Error("60022","The product is blocked.",".المنتج تم إيقافه") },
            {"60050", new Error("60050","This drug cannot be exported. ",".هذا الدواء لايمكن تصديره") },
            {"70000", new Error("70000","Required field.",".الحقل المطلوب") },
            {"70001", new Error("70001","Hash Check Failed",".فشل المجموع التدقيقي") },
            {"70002", new Error("70002","Drug name must be at least 3 characters long.",".يجب أن يكون اسم الدواء 3 أحرف على الأقل") },
            {"70003", new Error("70003","Invalid SN",".الرقم التسلسلي غير صحيح") },
            {"70004", new Error("70004","Field exceeds maximum length",".تجاوزت الحد الاقصي لطول الحقل") },
            {"70005", new Error("70005","Gender value must be one of the following: M or F",".يجب أن تكون صياغة الجنس واحدة مما يلي: ذكر أو أنثى") },
            {"70100", new Error("70100","Undefined database error.",".خطأ غير محدد في قاعدة البيانات") },
            {"70101", new Error("70101","User enquiry cannot be performed, apply your admin.IP: (IP info) ",".لا يمكن إجراء استعلام المستخدم ، اتصل بالشخص المسؤول: (معلومات IP)") },
            {"70102", new Error("70102","An error occured! Enquiry is unfuccessful (database)",".خطأ في قاعدة البيانات، عملية الإستفسار غير ناجحة") },
            {"70103", new Error("70103","An error occured! Enquiry is unfuccessful (web)",".خطأ في الصفحة، عملية الإستفسار غير ناجحة") },
            {"70104", new Error("70104","Record doesn't exist inform the doctor.",".السجل غير موجود تواصل مع الطبيب") },
            {"70105", new Error("70105","Record already exists.",".السجل موجود سابقاً ") },
            {"70106", new Error("70106","User doesn't exist IP: (IP info)",".المستخدم غير موجود") },
            {"70107", new Error("70107","Repeated record exists, inform the doctor.",".رقم السجل مُدخل سابقاً , تواصل مع الطبيب") },
            {"70110", new Error("70110","Any product cannot be sold to the person registered as dead.",".لا يمكن بيع المنتجات لشخص متوفى") },
            {"70112", new Error("70112","(DR) Doctor ID Number doesn't exist or invalid.",".رقم هوية الطبيب غير موجود أو غير صحيح") },
            {"70113", new Error("70113","(CP) Patient ID Number doesn't exist or invalid.",".رقم هوية المريض غير موجود أو غير صحيح") },
            {"77001", new Error("77001","Company not found","Company not found") },
            {"77002", new Error("77002","Email is empty or invalid","Email is empty or invalid") },
            {"77003", new Error("77003","Username is empty or invalid","Username is empty or invalid") },
            {"77004", new Error("77004","username or email used by someone else","username or email used by someone else") },
            {"77005", new Error("77005","Address is empty or invalid","Address is empty or invalid") },
            {"77006", new Error("77006","CompanyName is empty or invalid","?CompanyName is empty or invalid") },
            {"77007", new Error("77007","Invalid region","Invalid region") },
            {"77008", new Error("77008","Invalid city","Invalid city") },
            {"77009", new Error("77009","District is empty or invalid","District is empty or invalid") },
            {"77010", new Error("77010","Phone is empty or invalid","Phone is empty or invalid") },
            {"77011", new Error("77011","Contact Person Name is empty or invalid","Contact Person Name is empty or invalid") },
            {"77012", new Error("77012","Contact Phone Name is empty or invalid","Contact Phone Name is empty or invalid") },
            {"77013", new Error("77013","CompanyType is invalid","CompanyType is invalid") },
            {"77014", new Error("77014","Stakeholder name is empty or invalid","Stakeholder name is empty or invalid") },
            {"77015", new Error("77015","Stakeholder status is empty or invalid","Stakeholder status is empty or invalid") },
            {"77016", new Error("77016","Stakeholder type is empty or invalid","Stakeholder type is empty or invalid") },
            {"77017", new Error("77017","Product control status is empty or invalid","Product control status is empty or invalid") },
            {"77018", new Error("77018","License number is empty","License number is empty") },
            {"77019", new Error("77019","License number used by someone else","License number used by someone else") },
            {"80000", new Error("80000","Invalid Username or Password.",".اسم المستخدم أو كلمة المرور غير صحيحة") },
            {"80001", new Error("80001","Username is empty.",".اسم المستخدم فارغ") },
            {"80002", new Error("80002","Password is empty.",".كلمة المرور فارغة") },
            {"80004", new Error("80004","Your user has been temporarily blocked. Please try again later",".تم حظرك مؤقتاً، الرجاء المحاولة في وقت لاحق") },
            {"80005", new Error("80005","Your account is deactivated. Apply to your system manager.","حسابك غير مفعّل، اتصل بمسؤول النظام.") },
            {"80100", new Error("80100","Database error",".خطأ في قاعدة البيانات") },
            {"80199", new Error("80199","Stakeholder user with the specified username not found!",".لم يتم العثور على اسم المستخدم لصحاب المصلحة") },
            {"80200", new Error("80200","Stakeholder not found.",".لم يتم العثور صاحب المصلحة") },
            {"80201", new Error("80201","Invalid stakeholder type.",".نوع صاحب المصلحة غير صالح") },
            {"80202", new Error("80202","Invalid GLN format.",".صياغة رقم الموقع العالمي غير صالحة") },
            {"80203", new Error("80203","Name cannot be null.",".لا يمكن ترك خانة الاسم فارغة ") },
            {"80204", new Error("80204","Surname cannot be null.",".لا يمكن ترك خانة اللقب فارغة") },
            {"80205", new Error("80205","Email cannot be null.",".لا يمكن ترك خانة البريد الإلكتروني فارغة") },
            {"80206", new Error("80206","Username cannot be null.",".لا يمكن ترك خانة اسم المستخدم فارغة") },
            {"80208", new Error("80208","To add stakeholder user, provide stakeholder GLN.",".قم بتزويد رقم الموقع العالمي لأصحاب المصلحة، لإضافة اسم مستخدم ") },
            {"80209", new Error("80209","Undefined error.",".خطأ غير محدد") },
            {"80210", new Error("80210","Invalid status.",".الحالة غير صحيحة") },
            {"80302", new Error("80302","District ID cannot be null.",".لا يمكن ترك خانة الحي فارغة") },
            {"80303", new Error("80303","Region can not be null",".لا يمكن ترك خانة المنطقة فارغة") },
            {"80304", new Error("80304","Stakeholder type cannot be ull.",".لا يمكن ترك خانة أصحاب المصلحة فارغة") },
            {"80305", new Error("80305","Parent stakeholder doesnt exist.",".صاحب المصلحة الرئيسي غير موجود") },
            {"80401", new Error("80401","Country ID cannot be null.",".لا يمكن ترك خانة البلد فارغة") },
            {"80402", new Error("80402","Invalid country ID format.",".صياغة معرّف البلد غير صحيح") },
            {"80403", new Error("80403","Supplier stakeholder ID cannot be null.",".لا يمكن ترك خانة معرّف المزوّد فارغة ") },
            {"80404", new Error("80404","Invalid supplier stakeholder ID format.",".صياغة معرّف المزود غير صحيح") },
            {"80405", new Error("80405","Invalid isExported value.",".القيمة المصدرة غير صحيحة") },
            {"80406", new Error("80406","Invalid isExportable value.",".القيمة القابلة للتصدير غير صحيحة ") },
            {"80500", new Error("80500","Sync list cannot be receieved.",".لا يمكن استلام قائمة المزامنة") },
            {"80502", new Error("80502","City cannot be null.",".لا يمكن ترك خانة المدينة فارغة") },
            {"80503", new Error("80503","Lat/Lon Fields can not be null",".لا يمكن ترك خانة خطوط الطول والعرض خالية") },
            {"80504", new Error("80504","Check Failed",".فشل التحقق") },
            {"80506", new Error("80506","Product Not Found",".المنتج غير موجود") },
            {"80507", new Error("80507","Invalid city ID.",".معرّف المدينة غير صحيح ") },
            {"80508", new Error("80508","You have an uncompleted operation, wait it to finish.","") },
            {"80601", new Error("80601","The company email already exists","") },
            {"80602", new Error("80602","The company username already exists","") },
            {"80603", new Error("80603","","") },
            {"80604", new Error("80604","","") },
            {"80606", new Error("80606","Data not found","لم يتم العثور علي البيانات") },
            {"99000", new Error("99000","No block operation related with this notification ID.",".لا توجد عملية إيقاف مرتبطة بمعرّف الإشعار هذا") },
            {"99001", new Error("99001","Block cancel operation is unsuccessful.",".عملية إلغاء الحظر غير ناجحة") },
            {"99002", new Error("99002","Block operation has already been cancelled.",".تم إلغاء عملية الحظر سابقاً") },
            {"99003", new Error("99003","Block operation has been recalled, cannot be cancelled.",".تم استدعاء عملية الحظر ، لا يمكن إلغائها") },
            {"99101", new Error("99101","Block operation to be recalled is unsuccessful.",".استدعاء عملية الحظر غير ناجح") },
            {"99103", new Error("99103","Block operation has already been recalled.",".تم استدعاء عملية الحظر سابقاً") },
            {"99111", new Error("99111","This GTIN/BN has been blocked. First perform recall operation in Block Screen.",".تمت عملية الايقاف على رقم البند التجاري العالمي / رقم الدفعة ، نفّذ عملية الاستدعاء في شاشة الحظر اولاً") }
        };
    }
}
