#!/usr/bin/env bash
# Starts the stand-ins and the clinic service under mono-service; "stop" stops the service.
# Puts in place, when missing: the clinic database on the SQL stand-in (attached from the schema
# script through Elranor.Core's Sql.AttachDB), the service's LocalSetting file and the encrypted
# SettingForAll row. The service's config file is pointed at the Torlador and 4jawaly stand-ins.
set -e
trap 'echo "start-service: failed: $BASH_COMMAND" >&2' ERR
root=$(cd "$(dirname "$0")/.." && pwd)
bin="$root/004_ElranorClinicService/src/bin/Debug/net48"
lock="${TMPDIR:-/tmp}/Elranor.Clinic.Service.lock"
running() { [ -f "$lock" ] && kill -0 "$(cat "$lock")" 2>/dev/null; }
if [ "${1:-}" = stop ]; then
  if running; then
    pid=$(cat "$lock"); kill "$pid"
    for i in $(seq 30); do kill -0 "$pid" 2>/dev/null || break; sleep 1; done
    kill -0 "$pid" 2>/dev/null && kill -9 "$pid"
  fi
  rm -f "$lock"; echo "Elranor.Clinic.Service stopped"; exit 0
fi
bash "$root/scripts/start-standins.sh"
[ -f "$bin/Elranor.Clinic.Service.exe" ] || dotnet build "$root/004_ElranorClinicService/src/ElranorClinicService.vbproj" -nologo -v q
sed -i -e 's#key="TorladorUrl" value="[^"]*"#key="TorladorUrl" value="https://127.0.0.1:8443/ws/"#' \
  -e 's#key="Jawaly4Url" value="[^"]*"#key="Jawaly4Url" value="http://127.0.0.1:8080/api/v1/"#' "$bin/Elranor.Clinic.Service.exe.config"
setup=$(mktemp -d); trap 'rm -rf "$setup"' EXIT
cat >"$setup/Setup.cs" <<EOF
using System;
using System.Linq;
class Setup {
static void Step(string name, Action step) {
  try { step(); } catch (Exception e) { Console.Error.WriteLine("start-service: " + name + " failed: " + e.GetType().FullName + ": " + e.Message); Environment.Exit(1); }
}
static void Main() {
var schema = "$root/003_ElranorClinicData/ElranorClinic.sql";
var ls = new Elranor.Core.LocalSetting.LocalSetting("Elranor.Clinic.Service", "", false);
Step("writing the service's settings file " + ls.FilePath, () => {
if (!System.IO.File.Exists(ls.FilePath)) {
  foreach (var kv in new[] { "ServerName=127.0.0.1", "DBName=ElranorClinic", "SQlAuthontication=True", "AthachedDB=False",
      "UserName=elranor", "PassWord=Elranor.2026", "DBPath=" + schema })
    ls.AppLSettingsSet(kv.Split('=')[0], kv.Substring(kv.IndexOf('=') + 1));
  ls.SaveLocalSettings();
}
ls.LoadLocalSetting(); });
Func<string, string> S = k => (string)ls.AppLSettingsGet(k, "");
Step("attaching the clinic database " + S("DBName") + " on " + S("ServerName"), () => {
if (!Elranor.Core.Sql.Sql.ISDataBaseExist(true, S("ServerName"), S("DBName"), S("UserName"), S("PassWord")))
  Elranor.Core.Sql.Sql.AttachDB(true, S("ServerName"), S("DBName"), S("DBPath") == "" ? schema : S("DBPath"), S("UserName"), S("PassWord"));
Elranor.Core.Sql.Sql.RefreshCS(ls); });
Step("writing the SettingForAll row", () => {
if (Elranor.Core.Sql.Sql.GetObject("select count(*) from [Values] where Name = 'SettingForAll'").ToString() == "0") {
  var text = string.Join("_@@_", new[] { "SmsUserName_\$\$_clinic", "SmsUserPass_\$\$_clinic123", "SmsSenderName_\$\$_CLINIC",
    "SmsZipCode_\$\$_966", "KS_SetSmsNumbersRestrictionDialog_AllowedLocalNumberCount_\$\$_9-10",
    "SetOwnerSms_Enb_\$\$_True", "SetOwnerSms_Numbers_\$\$_0500000100", "SetOwnerSms_WorkDays_\$\$_0,1,2,3,4,5,6",
    "C1_SmsReminder1Enb_\$\$_True", "C1_SmsReminder1Hour_\$\$_24", "C1_SmsReminderStartHour_\$\$_0",
    "C1_SmsReminderTxt_\$\$_xx1, your appointment with vv1 is on zz1 at cc1",
    "SetAppointmentDialog_AppArriaivalStartH_\$\$_00:00", "SetAppointmentDialog_AppArriaivalEndH_\$\$_23:59",
    "SetAppointmentDialog_OldAppNotChangedToNotAttend_\$\$_True", "SetAppointmentDialog_OldAppNotChangedToWaitNextDayEnb_\$\$_True",
    "SetAppointmentDialog_AutoNotAttendEnb_\$\$_True", "SetBalanceAlarm_Enb_\$\$_True", "SetBalanceAlarm_Points_\$\$_100",
    "SetLicenseExpirySms_Enb_\$\$_True", "SetLicenseExpirySms_Days_\$\$_7", "SetOnlineDocuments_Enb_\$\$_True",
    "SetOnlineDocuments_ServerUrl_\$\$_http://docs.clinic.test/documents/clinic/", "SetArchivedTables_Enb_\$\$_True",
    "SetArchivedTables_Days_\$\$_90", "SetShopSetting_Torlador_AutoUploadEnb_\$\$_True", "SetShopSetting_Torlador_AutoUploadMinutes_\$\$_1",
    "CBTorladorUserNamePasswordFromStore_\$\$_True" });
  var key = new System.Resources.ResourceManager("Elranor.Core.Resources", typeof(Elranor.Core.Security.Crypto).Assembly).GetString("RsaKeyPair");
  var rsa = new System.Security.Cryptography.RSACryptoServiceProvider(); rsa.FromXmlString(key);
  var data = System.Text.Encoding.UTF8.GetBytes(text); var enc = new System.Collections.Generic.List<byte>();
  for (int i = 0; i < data.Length; i += 200) enc.AddRange(rsa.Encrypt(data.Skip(i).Take(200).ToArray(), false));
  var par = new System.Collections.Generic.Dictionary<string, object> { { "@Value", System.Convert.ToBase64String(enc.ToArray()) } };
  Elranor.Core.Sql.Sql.SetData("insert into [Values] (Name, Value) values ('SettingForAll', @Value)", par);
} });
Console.WriteLine("clinic database " + S("DBName") + " on " + S("ServerName") + "; settings " + ls.FilePath);
}
}
EOF
mcs -out:"$setup/Setup.exe" -r:System.Data.dll -r:"$bin/Elranor.Core.dll" "$setup/Setup.cs"
(cd "$bin" && MONO_PATH="$bin" mono "$setup/Setup.exe")
if running; then echo "Elranor.Clinic.Service already runs (pid $(cat "$lock"))"; exit 0; fi
(cd "$bin" && MONO_IOMAP=all http_proxy=http://127.0.0.1:8080 mono-service -l:"$lock" -d:"$bin" -m:Elranor.Clinic.Service Elranor.Clinic.Service.exe)
for i in $(seq 10); do running && break; sleep 1; done
running || { echo "Elranor.Clinic.Service did not start"; exit 1; }
echo "Elranor.Clinic.Service runs under mono-service (pid $(cat "$lock")); log: Errorlog.txt in Mono's folder of mono-service.exe"
