# The environment the host and the tests run in (sourced by stubs/start.sh and tests/run.sh).
top=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
export MONO_IOMAP=all                 # the add-in's paths use backslashes
export MONO_BROWSER_ENGINE=webkit     # Mono's WebBrowser loads stubs/MonoWebKit
export MONO_PATH="$top/bin${MONO_PATH:+:$MONO_PATH}"
export PATH="$top/bin/browser:$PATH"  # Selenium's chromedriver and the browser (stubs/browser.sh)
export ComSpec="$top/stubs/cmd.sh"    # the command interpreter that opens the Sound panel
bash "$top/stubs/browser.sh" "$top/bin/browser" >/dev/null
# The folder an installation makes for the microphone check's recording.
mkdir -p "$HOME/SolreZo/W-RepPro"
