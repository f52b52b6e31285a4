#!/usr/bin/env bash
# Stand-in for the host, Jw_cad, which is not rebuilt: it does Jw_cad's part of an external transform.
# It copies a jwc_temp.txt (the picked elements; stubs/jwc_temp.txt by default) into a working folder
# (a fresh one, or the folder given second, so that calterex.dat is kept between starts), starts
# calterex.exe there under Mono (through xvfb-run where there is no DISPLAY), and when the program
# ends prints the temp.txt it wrote, the figure that Jw_cad would read back.
#   usage: stubs/jwcad.sh [jwc_temp.txt] [working folder]
set -eu
here=$(cd "$(dirname "$0")" && pwd)
exe="$here/../src/bin/Debug/net48/calterex.exe"
temp=$(realpath "${1:-$here/jwc_temp.txt}")
work=${2:-$(mktemp -d)}
mkdir -p "$work"
cd "$work"
cp "$temp" jwc_temp.txt
rm -f temp.txt
if [ -n "${DISPLAY:-}" ]; then mono "$exe"; else xvfb-run -a mono "$exe"; fi
echo "== $work/temp.txt =="
[ -f temp.txt ] && cat temp.txt || echo "(calterex wrote no temp.txt)"
