#!/usr/bin/env bash
# テスト : 必要なものを入れ、ビルドし、出力フォルダーから xunit を走らせる
set -euo pipefail
cd "$(dirname "$0")"
bash .ci/install
dotnet build tests/Tests.vbproj -nologo -v q -clp:ErrorsOnly
cd tests/bin/Debug/net48
set +e
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe Tests.dll -noshadow -parallel none "$@" | tee /tmp/xunit.out
rc=${PIPESTATUS[0]}
set -e
# 閉じ行 : N passed, N failed
grep -oE "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" /tmp/xunit.out | tail -1 |
  awk -F'[:,] ' '{ printf "%d passed, %d failed\n", $2 - $4 - $6, $4 + $6 }'
exit $rc
