#!/bin/bash
# Prepares the browser folder the add-in's Selenium code uses (Debian's chromium and chromium-driver):
# chromedriver, Chromium's binary named chrome (so the code sees processes named chrome), and a
# chromium script that adds --no-sandbox (needed as root). Put the folder first on PATH.
# Usage: stubs/browser.sh [folder]   (default: bin/browser in the repo)
set -e
lib=/usr/lib/chromium
dir=${1:-$(cd "$(dirname "$0")/.." && pwd)/bin/browser}
[ -x "$lib/chromium" ] && [ -x "$lib/chromedriver" ] || { echo "apt packages chromium and chromium-driver are needed" >&2; exit 1; }
mkdir -p "$dir"
dir=$(cd "$dir" && pwd)
for f in "$lib"/*; do
    name=$(basename "$f")
    case $name in chromium | chromedriver) ;; *) ln -sfn "$f" "$dir/$name" ;; esac
done
rm -f "$dir/chromedriver" "$dir/chrome"
cp "$lib/chromedriver" "$dir/chromedriver"
ln "$lib/chromium" "$dir/chrome" 2>/dev/null || cp "$lib/chromium" "$dir/chrome"
printf '#!/bin/sh\nexec "%s/chrome" --no-sandbox "$@"\n' "$dir" > "$dir/chromium"
chmod +x "$dir/chromium"
echo "$dir"
