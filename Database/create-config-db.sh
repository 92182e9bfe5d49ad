#!/bin/sh
# Makes the encrypted config database <file> from ConfigDB.sql (beside this script) with <password>.
# Uses the programs' own SQLite3 Multiple Ciphers library (libsqlite3mc.so of NuGet's SQLite3MC.PCLRaw.lib, restored by
# the build) through python3, so that the file has their cipher. An existing <file> is left alone.
set -e
if [ $# -ne 2 ] || [ -z "$2" ]; then
    echo "usage: $0 <file> <password>   (the password must not be empty)" >&2
    exit 1
fi
if [ -e "$1" ]; then
    echo "$1 exists already" >&2
    exit 1
fi
case "$(uname -m)" in aarch64|arm64) arch=arm64 ;; *) arch=x64 ;; esac
lib="${NUGET_PACKAGES:-$HOME/.nuget/packages}/sqlite3mc.pclraw.lib/2.4.0/runtimes/linux-$arch/native/libsqlite3mc.so"
if [ ! -e "$lib" ]; then
    echo "$lib is missing: build first (dotnet build All.slnx)" >&2
    exit 1
fi
mkdir -p "$(dirname "$1")"
python3 - "$lib" "$1" "$2" "$(dirname "$0")/ConfigDB.sql" <<'PY'
import ctypes, sys
lib, file, password, schema = sys.argv[1:]
sqlite = ctypes.CDLL(lib)
sqlite.sqlite3_errmsg.restype = ctypes.c_char_p
db = ctypes.c_void_p()
key = password.encode()
if (sqlite.sqlite3_open(file.encode(), ctypes.byref(db)) or sqlite.sqlite3_key(db, key, len(key))
        or sqlite.sqlite3_exec(db, open(schema, "rb").read(), None, None, None)):
    sys.exit("%s: %s" % (file, sqlite.sqlite3_errmsg(db).decode()))
sqlite.sqlite3_close(db)
PY
