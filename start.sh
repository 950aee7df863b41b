#!/usr/bin/env bash
# 起動 : ビルドし、schema とデモ行からデモ DB を作り、画面を開く (画面が無ければ xvfb-run の中で)
set -euo pipefail
cd "$(dirname "$0")"
bash .ci/install
dotnet build src/ProductCsvImport.vbproj -nologo -v q -clp:ErrorsOnly
out=src/bin/Debug/net48
if [ ! -f "$out/H1280QFB.db" ]; then
  sqlite3 "$out/H1280QFB.db" < src/H1280QFB_schema.sql
  sqlite3 "$out/H1280QFB.db" < stubs/demo.sql
fi
cd "$out"
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono ProductCsvImport.exe; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono ProductCsvImport.exe
