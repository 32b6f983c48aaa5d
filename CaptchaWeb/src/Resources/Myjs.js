/* Script of the CaptchaWeb control: the help dialog and the buttons need no script. */
