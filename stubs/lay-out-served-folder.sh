#!/usr/bin/env bash
# Lays out the folder that the download server stand-in serves: the names and paths that
# DownloadFiles asks for, under the URL path of each. Program-like files are the stand-ins of
# stubs/ (build them first); the other files and archives are placeholders.
# Usage: bash stubs/lay-out-served-folder.sh <folder>
set -euo pipefail
out=$(mkdir -p "$1" && cd "$1" && pwd)
stubs=$(cd "$(dirname "$0")" && pwd)
bin() { echo "$stubs/$1/bin/Debug/net48/$2"; }
zipped() { # zipped <archive> <folder whose content it holds>
  (cd "$2" && python3 -m zipfile -c "$1" $(ls -A))
}
tmp=$(mktemp -d)
trap 'rm -rf "$tmp"' EXIT

mkdir -p "$out/setup" "$out/ftpnet/App/Base" "$out/ftpnet/-update-" "$out/Servizio/InstallazioneSQLServer2014"

# setup/app.zip: GB and a template database; setup/lib.zip: GB's libraries.
mkdir -p "$tmp/app/App/Base/Dit" "$tmp/lib/Lib"
cp "$(bin GB GB.exe)" "$tmp/app/GB.exe"
echo "placeholder" > "$tmp/app/App/Base/Dit/Gb_DatiExt_Sorg.Mdb"
echo "placeholder" > "$tmp/lib/Lib/Readme.txt"
zipped "$out/setup/app.zip" "$tmp/app"
zipped "$out/setup/lib.zip" "$tmp/lib"

# ftpnet/App/Base: the template databases; ftpnet: GbCheckDatabase.
for db in Ana Front Cont Com; do
  mkdir -p "$tmp/$db" && echo "placeholder" > "$tmp/$db/Gb_${db}_Sorg.Mdb"
  zipped "$out/ftpnet/App/Base/Gb_${db}_Sorg.Mdb.zip" "$tmp/$db"
done
mkdir -p "$tmp/check" && echo "placeholder" > "$tmp/check/GbCheckDatabase.exe"
zipped "$out/ftpnet/GbCheckDatabase.exe.zip" "$tmp/check"

# ftpnet/-update-: the live update and the files saved beside it.
cp "$(bin Update Update.exe)" "$out/ftpnet/-update-/update.exe"
for f in ADODB.dll AxInterop.InetCtlsObjects.dll AxInterop.MSComCtl2.dll AxInterop.MSWinsockLib.dll \
         ICSharpCode.SharpZipLib.dll Interop.InetCtlsObjects.dll Interop.MSComCtl2.dll Interop.MSWinsockLib.dll \
         Interop.Scripting.dll Update.exe.config Update.pdb Update.XmlSerializers.dll; do
  echo "placeholder" > "$out/ftpnet/-update-/$f.zip"
done

# Servizio: the SQL Server setup, the database browser and the Windows-only packages.
cp "$(bin SqlSetup SQLEXPR_2014_x86_ENU_SP2.exe)" "$out/Servizio/InstallazioneSQLServer2014/"
for f in InstallazioneSQLServer2014/DatabaseBrowserPortable.paf.exe AccessDatabaseEngine.exe \
         InstallazioneSQLServer2014/sqlncli_x64.msi InstallazioneSQLServer2014/sqlncli_x86.msi; do
  echo "placeholder" > "$out/Servizio/$f"
done
echo "Served folder laid out in $out"
